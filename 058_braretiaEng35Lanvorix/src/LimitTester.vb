''' <summary>
''' Validates two air-side datasets and two configuration datasets against limits read from a
''' parameter dictionary, and records each finding in the shared Messages singleton. Each limit
''' arrives as a string that Helper.Str2Arr splits on ";" into a typed array. The array is used
''' either as a lower/upper pair or as a list of allowed values. The air methods work in stages
''' (presence rules, banded ranges, then humidity derived through Helper's air functions) and return
''' False after any stage that leaves messages in the container. The configuration methods mostly
''' return False at the first failed check, and callers read the outcome from the Boolean together
''' with the message container.
''' </summary>
Friend Class LimitTester
    ''' <summary>
    ''' Runs the winter (w-suffixed) checks. Because oData is Object, every member after a dot is
    ''' resolved at run time, so a dataset lacking one of them fails with an exception when the line
    ''' runs, not when it is compiled. oParam must hold every range key read below, or the
    ''' dictionary lookup throws; sMode only selects which pressure-drop key is read.
    ''' </summary>
    Public Shared Function TestAirDataWinter(ByRef oData As Object, oParam As Dictionary(Of String, Object), sMode As String) As Boolean
        'IBMode=0... Massflow or Airflow has to be defined
        'IBMode=1... Massflow and Airflow has to be defined
        Dim arr As Double()
        With oData
            ' IBMode 0 treats the volume flows IV1w/IV2w as the inputs. Any nonzero mass or IS
            ' value adds ER2002 and a zero volume flow adds ER2005; both can be recorded together
            ' because the two If lines are independent.
            If .IBMode = 0 Then
                If .IM1w <> 0 Or .IM2w <> 0 Or .IS1w <> 0 Or .IS2w <> 0 Then Messages.GetInstance().Add("ER2002", "TESTAIR1")
                If .IV1w = 0 Or .IV2w = 0 Then Messages.GetInstance().Add("ER2005", "TESTAIR1")

            Else
                ' Any IBMode other than 0 is handled as mass-flow input, mirroring the branch
                ' above: a nonzero volume flow adds ER2003 and a zero mass flow adds ER2006.
                If .IV1w <> 0 Or .IV2w <> 0 Then Messages.GetInstance().Add("ER2003", "TESTAIR1")
                If .IM1w = 0 Or .IM2w = 0 Then Messages.GetInstance().Add("ER2006", "TESTAIR1")
            End If

            'Filter Fineness1, Filter Type1, Filter cannot be defined only one value
            If Not IsNothing(.IF11w) And Not IsNothing(.IW11w) Then
                ' The condition uses And, so ER2007 is added only when both IF11w and IW11w are
                ' set; one set with the other Nothing passes this test.
                Messages.GetInstance().Add("ER2007", "TESTAIR1")
            End If
            'Filter Fineness2, Filter Type2, Filter cannot be defined only one value
            If Not IsNothing(.IF21w) And Not IsNothing(.IW21w) Then
                Messages.GetInstance().Add("ER2007", "TESTAIR1")
            End If

            ' Count covers the whole shared container, so messages already present before this
            ' call also make it return False here. Range checks below run only on data that passed
            ' the presence rules.
            If Messages.GetInstance().Container.Count <> 0 Then Return False

            'Test Banded values
            If .IBMode = 0 Then
                ' arr(0) is read as the lower and arr(1) as the upper bound, both inclusive. With
                ' bounds 100 and 5000, an IV1w of 100 passes while 99 adds ER3001 naming IV1w and
                ' passing the bounds to the message.
                arr = CType(Helper.Str2Arr(oParam("AirflowRange").ToString(), "D", ";"), Double())
                If .IV1w < arr(0) Or .IV1w > arr(1) Then Messages.GetInstance().Add("ER3001", "TESTAIR2",, "IV1w", arr)
                If .IV2w < arr(0) Or .IV2w > arr(1) Then Messages.GetInstance().Add("ER3001", "TESTAIR2",, "IV2w", arr)
            Else
                ' Mass-flow mode tests IM1w/IM2w against MassflowRange instead and reports ER3002.
                arr = CType(Helper.Str2Arr(oParam("MassflowRange").ToString(), "D", ";"), Double())
                If .IM1w < arr(0) Or .IM1w > arr(1) Then Messages.GetInstance().Add("ER3002", "TESTAIR2",, "IM1w", arr)
                If .IM2w < arr(0) Or .IM2w > arr(1) Then Messages.GetInstance().Add("ER3002", "TESTAIR2",, "IM2w", arr)
            End If

            ' Both dry-bulb temperatures share one range. The IF checks below use fixed limits 0
            ' to 100, and AndAlso skips them when the value is Nothing.
            arr = CType(Helper.Str2Arr(oParam("DryBulbRange").ToString(), "D", ";"), Double())
            If .IT11w < arr(0) Or .IT11w > arr(1) Then Messages.GetInstance().Add("ER3004", "TESTAIR2",, "IT11w", arr)
            If .IT21w < arr(0) Or .IT21w > arr(1) Then Messages.GetInstance().Add("ER3004", "TESTAIR2",, "IT21w", arr)
            If Not IsNothing(.IF11w) AndAlso (.IF11w < 0 Or .IF11w > 100) Then Messages.GetInstance().Add("ER3005", "TESTAIR2",, "IF11w", arr)
            If Not IsNothing(.IF21w) AndAlso (.IF21w < 0 Or .IF21w > 100) Then Messages.GetInstance().Add("ER3005", "TESTAIR2",, "IF21w", arr)

            arr = CType(Helper.Str2Arr(oParam("WetBulbRange").ToString(), "D", ";"), Double())
            ' The wet-bulb block runs only when a wet-bulb value is given. Besides its range test,
            ' it adds ER3011 when the matching dry-bulb temperature is above 100.
            If Not IsNothing(.IW11w) Then
                If .IT11w > 100 Then Messages.GetInstance().Add("ER3011", "TESTAIR2",, "IF11w", arr)
                If .IW11w < arr(0) Or .IW11w > arr(1) Then Messages.GetInstance().Add("ER3006", "TESTAIR2",, "IF11w", arr)
            End If
            If Not IsNothing(.IW21w) Then
                If .IT21w > 100 Then Messages.GetInstance().Add("ER3011", "TESTAIR2",, "IF21w", arr)
                If .IW21w < arr(0) Or .IW21w > arr(1) Then Messages.GetInstance().Add("ER3006", "TESTAIR2",, "IF21w", arr)
            End If
            ' In mode "PT" the limit key is built from the product code, so IProduct "A" reads
            ' "DiffPressDropRange_A", and an empty IProduct skips the pressure-drop check
            ' entirely. Every other mode reads the common key.
            If sMode = "PT" Then
                If .IProduct <> "" Then
                    arr = CType(Helper.Str2Arr(oParam("DiffPressDropRange_" & .IProduct).ToString(), "D", ";"), Double())
                    If .IPDifw < arr(0) Or .IPDifw > arr(1) Then
                        Messages.GetInstance().Add("ER3010", "TESTAIR2",, "IPDifw", arr)
                    End If
                End If
            Else
                arr = CType(Helper.Str2Arr(oParam("DiffPressDropRange").ToString(), "D", ";"), Double())
                If .IPDifw < arr(0) Or .IPDifw > arr(1) Then
                    Messages.GetInstance().Add("ER3010", "TESTAIR2",, "IPDifw", arr)
                End If
            End If

            ' Second gate: humidity is derived only from inputs that passed every range check
            ' above.
            If Messages.GetInstance().Container.Count <> 0 Then Return False

        End With

        'Calculation of Humidity-Content
        Dim sngRho As Double
        ' sngRho receives the result of GetAirWaterContent and is assigned to sngHumCont for the
        ' range test.
        Dim sngHumCont As Double

        'For Winter
        With oData
        ' Called once per air state with the barometric pressure, that state's temperature,
        ' fineness and wet-bulb inputs, and the O-prefixed members. A False result adds ER9901 and
        ' ends the method at once. It runs before GetAirWaterContent, which reads .OF11w, one of
        ' the members handed to this call.
        If Not helper.SetAirBaseData(.IBPres, .IT11w, .IF11w, .IW11w, .OT11w, .OF11w, .OW11w) Then
                Messages.GetInstance.Add("ER9901", "SYSTEM")
                Return False
            End If

            If Not helper.SetAirBaseData(.IBPres, .IT21w, .IF21w, .IW21w, .OT21w, .OF21w, .OW21w) Then
                Messages.GetInstance.Add("ER9901", "SYSTEM")
                Return False
            End If

            ' Both air states are tested against the same HumidityRange bounds.
            arr = CType(Helper.Str2Arr(oParam("HumidityRange").ToString(), "D", ";"), Double())

            ' Uses the dry-bulb input together with the O-prefixed fineness rather than the IF
            ' input. A failed calculation adds ER9902 and returns at once; otherwise the water
            ' content is range-checked and the message names the temperature field IT11w.
            If Not Helper.GetAirWaterContent(.IBPres, .IT11w, .OF11w, sngRho) Then
                Messages.GetInstance().Add("ER9902", "SYSTEM")
                Return False
            Else
                sngHumCont = sngRho
                If sngHumCont < arr(0) Or sngHumCont > arr(1) Then Messages.GetInstance().Add("ER3007", "TESTAIR2",, "IT11w", arr)
            End If

            ' Same calculation for the second state, again stopping at once with ER9902 if Helper
            ' reports failure.
            If Not Helper.GetAirWaterContent(.IBPres, .IT21w, .OF21w, sngRho) Then
                Messages.GetInstance().Add("ER9902", "SYSTEM")
                Return False
            Else
                sngHumCont = sngRho
                If sngHumCont < arr(0) Or sngHumCont > arr(1) Then Messages.GetInstance().Add("ER3007", "TESTAIR2",, "IT21w", arr)
            End If

            ' Winter rule: the second temperature must be strictly below the first, so IT11w 20
            ' with IT21w 20 already adds ER3008.
            If .IT21w >= .IT11w Then
                Messages.GetInstance().Add("ER3008", "TESTAIR2",, "IT21w")
            End If

            ' Final gate: out-of-range humidity or the temperature order makes the method return
            ' False.
            If Messages.GetInstance().Container.Count <> 0 Then Return False

        End With
        ' Reached only when all three stages left the container empty.
        Return True
    End Function
    ''' <summary>
    ''' Summer counterpart of TestAirDataWinter, working on the s-suffixed members with the same
    ''' three gates and the same parameter keys.
    ''' </summary>
    Public Shared Function TestAirDataSummer(ByRef oData As Object, oParam As Dictionary(Of String, Object), sMode As String) As Boolean
        're: TestAirDataSummer
        'Input: Oparam Dictionary with driving parameters
        '       oData with Input and output parameters 
        'Output: True...if no eroror was found 
        '        False...if errors were found, Messages container hight<>0

        'IBMode=0... Massflow or Airflow has to be defined
        'IBMode=1... Massflow and Airflow has to be defined
        Dim arr As Double()
        With oData
            ' Unlike the winter branch, IBMode 0 here checks only the mass flows IM1s/IM2s, with
            ' no IS members involved.
            If .IBMode = 0 Then
                If .IM1s <> 0 Or .IM2s <> 0 Then Messages.GetInstance().Add("ER2002", "TESTAIR1")
                If .IV1s = 0 Or .IV2s = 0 Then Messages.GetInstance().Add("ER2005", "TESTAIR1")
            Else
                If .IV1s <> 0 Or .IV2s <> 0 Then Messages.GetInstance().Add("ER2003", "TESTAIR1")
                If .IM1s = 0 Or .IM2s = 0 Then Messages.GetInstance().Add("ER2006", "TESTAIR1")
            End If

            'Filter Fineness1, Filter Type1, Filter cannot be defined only one value
            If Not IsNothing(.IF11s) And Not IsNothing(.IW11s) Then
                ' As in winter, ER2007 is added only when both IF11s and IW11s are set.
                Messages.GetInstance().Add("ER2007", "TESTAIR1")
            End If
            'Filter Fineness2, Filter Type2, Filter cannot be defined only one value
            If Not IsNothing(.IF21s) And Not IsNothing(.IW21s) Then
                Messages.GetInstance().Add("ER2007", "TESTAIR1")
            End If

            If Messages.GetInstance().Container.Count <> 0 Then Return False

            'Test Banded values
            If .IBMode = 0 Then
                ' Same inclusive lower/upper reading of the parsed range as in the winter method.
                arr = CType(Helper.Str2Arr(oParam("AirflowRange").ToString(), "D", ";"), Double())
                If .IV1s < arr(0) Or .IV1s > arr(1) Then Messages.GetInstance().Add("ER3001", "TESTAIR2",, "IV1s", arr)
                If .IV2s < arr(0) Or .IV2s > arr(1) Then Messages.GetInstance().Add("ER3001", "TESTAIR2",, "IV2s", arr)
            Else
                arr = CType(Helper.Str2Arr(oParam("MassflowRange").ToString(), "D", ";"), Double())
                If .IM1s < arr(0) Or .IM1s > arr(1) Then Messages.GetInstance().Add("ER3002", "TESTAIR2",, "IM1s", arr)
                If .IM2s < arr(0) Or .IM2s > arr(1) Then Messages.GetInstance().Add("ER3002", "TESTAIR2",, "IM2s", arr)
            End If

            arr = CType(Helper.Str2Arr(oParam("DryBulbRange").ToString(), "D", ";"), Double())
            If .IT11s < arr(0) Or .IT11s > arr(1) Then Messages.GetInstance().Add("ER3004", "TESTAIR2",, "IT11s", arr)
            If .IT21s < arr(0) Or .IT21s > arr(1) Then Messages.GetInstance().Add("ER3004", "TESTAIR2",, "IT21s", arr)
            If Not IsNothing(.IF11s) AndAlso (.IF11s < 0 Or .IF11s > 100) Then Messages.GetInstance().Add("ER3005", "TESTAIR2",, "IF11s", arr)
            If Not IsNothing(.IF21s) AndAlso (.IF21s < 0 Or .IF21s > 100) Then Messages.GetInstance().Add("ER3005", "TESTAIR2",, "IF21s", arr)

            arr = CType(Helper.Str2Arr(oParam("WetBulbRange").ToString(), "D", ";"), Double())
            ' Summer wet-bulb values get only the range test; there is no dry-bulb limit like
            ' ER3011 here, and AndAlso skips each line when the value is Nothing.
            If Not IsNothing(.IW11s) AndAlso (.IW11s < arr(0) Or .IW11s > arr(1)) Then Messages.GetInstance().Add("ER3006", "TESTAIR2",, "IW11s", arr)
            If Not IsNothing(.IW21s) AndAlso (.IW21s < arr(0) Or .IW21s > arr(1)) Then Messages.GetInstance().Add("ER3006", "TESTAIR2",, "IW21s", arr)

            ' Same key choice as winter: the product-specific key in mode "PT" (skipped for an
            ' empty IProduct), the common key otherwise.
            If sMode = "PT" Then
                If .IProduct <> "" Then
                    arr = CType(Helper.Str2Arr(oParam("DiffPressDropRange_" & .IProduct).ToString(), "D", ";"), Double())
                    If .IPDifs < arr(0) Or .IPDifs > arr(1) Then
                        Messages.GetInstance().Add("ER3010", "TESTAIR2",, "IPDifs", arr)
                    End If
                End If
            Else
                arr = CType(Helper.Str2Arr(oParam("DiffPressDropRange").ToString(), "D", ";"), Double())
                If .IPDifs < arr(0) Or .IPDifs > arr(1) Then
                    Messages.GetInstance().Add("ER3010", "TESTAIR2",, "IPDifs", arr)
                End If
            End If


            If Messages.GetInstance().Container.Count <> 0 Then Return False
        End With

        'Calculation of Humidity-Content
        Dim sngRho As Double
        Dim sngHumCont As Double

        'For Summer
        With oData
            ' Both SetAirBaseData calls must succeed before GetAirWaterContent reads the
            ' O-prefixed fineness; any failure adds ER9901 and returns.
            If Not helper.SetAirBaseData(.IBPres, .IT11s, .IF11s, .IW11s, .OT11s, .OF11s, .OW11s) Then
                Messages.GetInstance.Add("ER9901", "SYSTEM")
                Return False
            End If

            If Not helper.SetAirBaseData(.IBPres, .IT21s, .IF21s, .IW21s, .OT21s, .OF21s, .OW21s) Then
                Messages.GetInstance.Add("ER9901", "SYSTEM")
                Return False
            End If

            arr = CType(Helper.Str2Arr(oParam("HumidityRange").ToString(), "D", ";"), Double())

            If Not Helper.GetAirWaterContent(.IBPres, .IT11s, .OF11s, sngRho) Then
                Messages.GetInstance().Add("ER9902", "SYSTEM")
                Return False
            Else
                sngHumCont = sngRho
                If sngHumCont < arr(0) Or sngHumCont > arr(1) Then Messages.GetInstance().Add("ER3007", "TESTAIR2",, "IT11s", arr)
            End If

            If Not Helper.GetAirWaterContent(.IBPres, .IT21s, .OF21s, sngRho) Then
                Messages.GetInstance().Add("ER9902", "SYSTEM")
                Return False
            Else
                sngHumCont = sngRho
                If sngHumCont < arr(0) Or sngHumCont > arr(1) Then Messages.GetInstance().Add("ER3007", "TESTAIR2",, "IT21s", arr)
            End If

            ' The summer rule is the reverse of winter: IT21s must be strictly above IT11s, so
            ' IT11s 30 with IT21s 30 adds ER3009.
            If .IT21s <= .IT11s Then
                Messages.GetInstance().Add("ER3009", "TESTAIR2",, "IT21s")
            End If

            If Messages.GetInstance().Container.Count <> 0 Then Return False

        End With
        Return True
    End Function

    ''' <summary>
    ''' Checks a PT dataset in a fixed order and returns False at the first failure. Each failed
    ''' call therefore adds exactly one message, and fields after the failing one are not examined.
    ''' </summary>
    Public Shared Function TestConfigurationPT(oData As IDatasetPT, oParam As Dictionary(Of String, Object)) As Boolean
        'Return True if no eroror was found 
        'Return False if errors were found, Messages container hight<>0
        With oData
            'Output: 2=Warning, 1=Info boundary exceeded, but does not result in an error
            'Check: BlockLength 
            If .IDesign = 1 Then
                'Check: Length
                'For design pure filter holder the maximum length for type “Flat side walls” is 2000 mm.
                'The error message GE1040_ERR "The value {0} is too big or unsupported!" must be shown in the Message 
                'window if the inputted length exceeds this limit and after the user checks the “Filter media” 
                'button (on the Inputs “LANVORIX-Base” tabsheet).
                Dim dblMaxLength As Double
                ' Val reads the leading number of the parameter string and yields 0 when there is
                ' none; with 0 as the limit, any positive ITLen exceeds it.
                dblMaxLength = Val(oParam("MaxLengthFlatSideWall").ToString)
                If CDbl(.ITLen) > dblMaxLength Then
                    ' The limit is handed to the message as trimmed text instead of as an array.
                    Messages.GetInstance().Add("ER1040", "TESTCFG",, "", {dblMaxLength.ToString.Trim})
                    Return False
                End If
                'Check: Bypass, Clean°
                If .IBPos <> 0 Or .ILeakT <> 0 Or .ISPack <> 0 Then
                    ' For design 1, the bypass position, leak type and strong packing must all be
                    ' 0.
                    Messages.GetInstance().Add("ER1041", "TESTCFG")
                    Return False
                End If
            End If
            ' A zero length gets its own ER1001 before the BlockLength range, so it never reaches
            ' ER1002.
            If .ITLen = 0 Then
                Messages.GetInstance().Add("ER1001", "TESTCFG")
                Return False
            End If
            Dim arr As Double()
            arr = CType(Helper.Str2Arr(oParam("BlockLength").ToString(), "D", ";"), Double())
            ' Inclusive range: with bounds 500 and 3000, ITLen 3000 passes and 3001 adds ER1002
            ' with the bounds.
            If CDbl(.ITLen) < arr(0) Or CDbl(.ITLen) > arr(1) Then
                Messages.GetInstance().Add("ER1002", "TESTCFG",, , arr)
                Return False
            End If

            ' The arrays are cleared first; each check below overwrites one of them with a freshly
            ' parsed parameter.
            Dim intArr() As Integer
            Dim strArr() As String
            Dim dblArr() As Double

            intArr = Nothing
            strArr = Nothing
            dblArr = Nothing
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkAmbientBaseMode (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkAmbientBaseMode").ToString(), "I", ";"), Integer())
            ' From here each check parses a list of allowed codes and tests membership with
            ' Contains. The order of these blocks decides which error is reported when several
            ' fields are invalid.
            If Not intArr.Contains(.IBMode) Then
                Messages.GetInstance().Add("ER1004", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkNominalSizes (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkNominalSizes").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.INSize) Then
                Messages.GetInstance().Add("ER1005", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkPlateDistances (y)
            If .INSize <> 0 Then
                ' Plate distance is compared as a string, and only when INSize is not 0.
                strArr = CType(Helper.Str2Arr(oParam("ChkPlateDistances").ToString(), "S", ";"), String())
                If Not strArr.Contains(.IPDist) Then
                    Messages.GetInstance().Add("ER1006", "TESTCFG")
                    Return False
                End If
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkSeries (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkSeries").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ISeries) Then
                Messages.GetInstance().Add("ER1007", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkDesign (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkDesign").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IDesign) Then
                Messages.GetInstance().Add("ER1008", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkInstallation (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkInstallation").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IInstall) Then
                Messages.GetInstance().Add("ER1009", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkHClass (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkHClass").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IHClass) Then
                Messages.GetInstance().Add("ER1010", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkBypassPosition (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkBypassPosition").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IBPos) Then
                Messages.GetInstance().Add("ER1011", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkDamper (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkDamper").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IBDmp) Then
                Messages.GetInstance().Add("ER1012", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkHAdapter (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkHAdapter").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IBPosSf) Then
                Messages.GetInstance().Add("ER1013", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkCircDamper (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkCircDamper").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ICDmp) Then
                Messages.GetInstance().Add("ER1014", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkLeakTypes (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkLeakTypes").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ILeakT) Then
                Messages.GetInstance().Add("ER1015", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkSplits (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkSplits").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IDParts) Then
                Messages.GetInstance().Add("ER1016", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkCleaningType (y)
            intArr = CType(Helper.Str2Arr(oParam("Chk4Block").ToString(), "I", ";"), Integer())
            ' The allowed values for IDMode come from the key "Chk4Block".
            If Not intArr.Contains(.IDMode) Then
                Messages.GetInstance().Add("ER1017", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkStrongPacking (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkStrongPacking").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ISPack) Then
                Messages.GetInstance().Add("ER1018", "TESTCFG")
                Return False
            End If
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkBypassSize (WDDTLG_DCT_DCSFWIDTH.lLovID((oData.IBypass, IDatasetConst.BP_OFF)))
            If .IBPos <> 0 And .IBWidth <> 0 Then
                ' The width is checked only when both a bypass position and a width are nonzero.
                ' The test is inclusive, so with bounds 100 and 500 a width of 600 adds ER1027
                ' with the bounds.
                dblArr = CType(Helper.Str2Arr(oParam("ChkBypassSize").ToString(), "D", ";"), Double())
                If dblArr(0) > CDbl(.IBWidth) Or dblArr(1) < CDbl(.IBWidth) Then
                    Messages.GetInstance().Add("ER1027", "TESTCFG",, , dblArr)
                    Return False
                End If
            End If

        End With
        ' True means every membership and range check above passed.
        Return True
    End Function
    ''' <summary>
    ''' Checks an RT dataset the same way: one parsed allowed list per field, returning False at the
    ''' first mismatch. Some messages carry the allowed list as an argument, others only the code.
    ''' </summary>
    Public Shared Function TestConfigurationRT(oData As IDatasetRT, oParam As Dictionary(Of String, Object)) As Boolean
        'Return True if no eroror was found 
        'Return False if errors were found, Messages container hight<>0
        With oData
            'Output: 2=Warning, 1=Info boundary exceeded, but does not result in an error
            Dim intArr() As Integer
            Dim strArr() As String
            Dim dblArr() As Double


            intArr = Nothing
            strArr = Nothing
            dblArr = Nothing
            'Existing element of  {0}...last digits TypeCode Nr: x: ChkAmbientBaseMode (y)
            intArr = CType(Helper.Str2Arr(oParam("ChkAmbientBaseMode").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IBMode) Then
                Messages.GetInstance().Add("ER1004", "TESTCFG")
                Return False
            End If
            ' A drive-type mismatch passes the whole allowed list to the message.
            intArr = CType(Helper.Str2Arr(oParam("ChkDriveType").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IDriveTp) Then
                Messages.GetInstance().Add("ER1019", "TESTCFG",, , intArr)
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkDriveExecution").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IDriveExec) Then
                Messages.GetInstance().Add("ER1020", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkControlUExecution").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ICtrlExec) Then
                Messages.GetInstance().Add("ER1023", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkControlUAssembling").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ICtrlAss) Then
                Messages.GetInstance().Add("ER1024", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkControlPanel").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ICtrlPan) Then
                Messages.GetInstance().Add("ER1025", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkMotionDetection").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ISpeedCtrl) Then
                Messages.GetInstance().Add("ER1026", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkHClass").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IHClass) Then
                Messages.GetInstance().Add("ER1010", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkInstallation").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IInstall) Then
                Messages.GetInstance().Add("ER1009", "TESTCFG")
                Return False
            End If

            ' The casing execution must appear in its list; ER1028 carries that list.
            intArr = CType(Helper.Str2Arr(oParam("ChkCasingExecution").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ICasExec) Then
                Messages.GetInstance().Add("ER1028", "TESTCFG",, , intArr)
                Return False
            End If

            ' The allowed IFDist values depend on the product code: "-", "A", "E" and "S" each
            ' read their own key, and any other IProduct skips this check. Contains on a Double
            ' array compares exactly, so a listed 2 matches 2.0 but not 2.05.
            Select Case .IProduct
                Case "-"
                    dblArr = CType(Helper.Str2Arr(oParam("ChkFDist_Common").ToString(), "D", ";"), Double())
                    If Not dblArr.Contains(.IFDist) Then
                        Messages.GetInstance().Add("ER1029", "TESTCFG",, , dblArr)
                        Return False
                    End If
                Case "A"
                    dblArr = CType(Helper.Str2Arr(oParam("ChkFDist_A").ToString(), "D", ";"), Double())
                    If Not dblArr.Contains(.IFDist) Then
                        Messages.GetInstance().Add("ER1029", "TESTCFG",, , dblArr)
                        Return False
                    End If
                Case "E"
                    dblArr = CType(Helper.Str2Arr(oParam("ChkFDist_E").ToString(), "D", ";"), Double())
                    If Not dblArr.Contains(.IFDist) Then
                        Messages.GetInstance().Add("ER1029", "TESTCFG",, , dblArr)
                        Return False
                    End If
                Case "S"
                    dblArr = CType(Helper.Str2Arr(oParam("ChkFDist_S").ToString(), "D", ";"), Double())
                    If Not dblArr.Contains(.IFDist) Then
                        Messages.GetInstance().Add("ER1029", "TESTCFG",, , dblArr)
                        Return False
                    End If
            End Select

            ' The delivery parts are checked against their own list; ER1030 carries the allowed
            ' values.
            intArr = CType(Helper.Str2Arr(oParam("ChkDeliveryParts").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IDParts) Then
                Messages.GetInstance().Add("ER1030", "TESTCFG",, , intArr)
                Return False
            End If

            Dim blnReady As Boolean
            blnReady = False

            ' blnReady is True only when nominal size, casing height and casing width are all
            ' nonzero.
            If .INSize <> 0 And .ICasH <> 0 And .ICasW <> 0 Then
                blnReady = True
            End If
            ' A shaft position given without those three values adds ER1035 but does not return.
            ' The checks below still run, and the method can finish with True while this message
            ' stays in the container.
            If (.IShaftX <> 0 Or .IShaftY <> 0) And blnReady = False Then
                Messages.GetInstance().Add("ER1035", "TESTCFG")
            End If
            'Check: ShaftPositionX
            dblArr = CType(Helper.Str2Arr(oParam("ChkShaftPosX").ToString(), "D", ";"), Double())
            ' The X and Y ranges are always tested, so a position of 0 must also lie within the
            ' bounds; both axes report ER1031 with the bounds.
            If CDbl(.IShaftX) < dblArr(0) Or CDbl(.IShaftX) > dblArr(1) Then
                Messages.GetInstance().Add("ER1031", "TESTCFG",, , dblArr)
                Return False
            End If
            'Check: ShaftPositionY
            dblArr = CType(Helper.Str2Arr(oParam("ChkShaftPosY").ToString(), "D", ";"), Double())
            If CDbl(.IShaftY) < dblArr(0) Or CDbl(.IShaftY) > dblArr(1) Then
                Messages.GetInstance().Add("ER1031", "TESTCFG",, , dblArr)
                Return False
            End If

            ' The remaining three lists cover sealing system, purge sector and inspection port;
            ' the last two pass their lists to the message.
            intArr = CType(Helper.Str2Arr(oParam("ChkSealingSystem").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.ISealSys) Then
                Messages.GetInstance().Add("ER1032", "TESTCFG")
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkPurgeSector").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IPurgeSec) Then
                Messages.GetInstance().Add("ER1033", "TESTCFG",, , intArr)
                Return False
            End If
            intArr = CType(Helper.Str2Arr(oParam("ChkInspectionPort").ToString(), "I", ";"), Integer())
            If Not intArr.Contains(.IInsPort) Then
                Messages.GetInstance().Add("ER1034", "TESTCFG",, , intArr)
                Return False
            End If
        End With

        ' True here can still come with an ER1035 message added above.
        Return True
    End Function


End Class
