' Selects and sizes PT units for one input dataset. Startup loads a native calculation library
' through PTInterface and parses the expert-level parameter lists into limit arrays and a
' temperature-limit dictionary. Calculate then walks each matching execution type, nominal size
' and plate distance. For each candidate it looks up a base-table row, checks height and velocity,
' clones the input, runs the native calculation, applies velocity, pressure and efficiency tests,
' and builds code, price and picture key before adding the clone to pResults. The shared Messages
' singleton is cleared at the start of Calculate and collects why candidates were rejected, and
' Startup must run first because it fills every limit array.
Imports Newtonsoft.Json.Linq
Imports System.IO
Friend Class PTWorker

    ''' <summary>
    ''' Created in Startup and reused by Calculate for the per-candidate native calculation, so
    ''' Calculate fails on a null reference if Startup was never called.
    ''' </summary>
    Private moPTInterface As PTInterface = Nothing

    ''' <summary>
    ''' Holds the candidates that passed every test in the latest Calculate call; Calculate replaces
    ''' the list at its start, so callers must read it before calling again.
    ''' </summary>
    Public pResults As New List(Of IDatasetPT)
    Private moParam As Dictionary(Of String, Object) = Nothing

#Region "Tabular data"

    ''' <summary>
    ''' Each array here is split from a semicolon-separated parameter in Startup; in madVelLimits
    ''' and madBypLimits index 0 is the lower bound and index 1 the upper bound, while TestPressure
    ''' uses index 1 plus index 2 of madPresLimits as its upper bound.
    ''' </summary>
    Private masExecutions() As String = Nothing
    Private madVelLimits() As Double = Nothing
    Private madBypLimits() As Double = Nothing
    Private madPresLimits() As Double = Nothing
    Private madHumLimits() As Double = Nothing
    Private madRatioLimits() As Double = Nothing
    Private masPDists() As String = Nothing
    Private maiNSizes() As Integer = Nothing
    ''' <summary>
    ''' Keyed "DAMPER" for the damper limit and "S_{execution}_{series index}" for each execution
    ''' type and series position, as filled at the end of Startup.
    ''' </summary>
    Private mTempLimits As New Dictionary(Of String, Double)

    Private masSeries() As String = Nothing

#End Region
    Private msVersion As String = ""
    ''' <summary>
    ''' Returns False when moPTInterface.Startup returns True for the library in the data path;
    ''' otherwise it parses every parameter for the current expert level and returns True. Because
    ''' Dictionary.Add throws on an existing key, a second Startup on the same instance raises an
    ''' exception at the "DAMPER" entry.
    ''' </summary>
    Public Function Startup() As Boolean
        moPTInterface = New PTInterface()
        If moPTInterface.Startup(IO.Path.Combine(Singleton.GetInstance.DataPath, "CYVELIN.dll"), "") Then Return False
        msVersion = moPTInterface.GetVersion
        moParam = Singleton.GetInstance.PTParam

        Dim iExp As Integer = Singleton.GetInstance.Expert

        masExecutions = Helper.GetParam(iExp, "ExecutionTypes", moParam).ToString().Split(";")
        madVelLimits = CType(Helper.Str2Arr(Helper.GetParam(iExp, "VelocityLimit", moParam).ToString(), "D", ";"), Double())

        masExecutions = Helper.GetParam(iExp, "ExecutionTypes", moParam).ToString().Split(";")
        masSeries = Helper.GetParam(iExp, "Series", moParam).ToString().Split(";")
        madVelLimits = CType(Helper.Str2Arr(Helper.GetParam(iExp, "VelocityLimit", moParam).ToString(), "D", ";"), Double())
        madPresLimits = CType(Helper.Str2Arr(Helper.GetParam(iExp, "PressureLimit", moParam).ToString(), "D", ";"), Double())
        madHumLimits = CType(Helper.Str2Arr(Helper.GetParam(iExp, "HumidityLimit", moParam).ToString(), "D", ";"), Double())
        madRatioLimits = CType(Helper.Str2Arr(Helper.GetParam(iExp, "AirflowRatio", moParam).ToString(), "D", ";"), Double())
        madBypLimits = CType(Helper.Str2Arr(Helper.GetParam(iExp, "ChkBypassSize", moParam).ToString(), "D", ";"), Double())

        masPDists = Helper.GetParam(iExp, "PlateDistances", moParam).ToString().Split(";")
        maiNSizes = CType(Helper.Str2Arr(Helper.GetParam(iExp, "NominalSizes", moParam).ToString(), "I", ";"), Integer())

        ' Val gives 0 for text that does not start with a number, in which case any positive inlet
        ' temperature fails the damper check in TestSeriesTemperature.
        mTempLimits.Add("DAMPER", Val(Helper.GetParam(iExp, "ChkMaxDamperTemp", moParam)))

        Dim sExec() As String = Helper.GetParam(iExp, "ExecutionTypes", moParam).ToString().Split(";")
        Dim sSeries() As String = Helper.GetParam(iExp, "Series", moParam).ToString().Split(";")

        Dim oTemp As Object
        ' Pairs every execution type with every series position: with ExecutionTypes "X;Y" and
        ' Series "A;B" the keys are S_X_0, S_X_1, S_Y_0 and S_Y_1, so each ChkMaxSeriesTemp_ list
        ' needs at least as many entries as Series or the index throws.
        For iE As Integer = 0 To sExec.Count - 1
            oTemp = Helper.Str2Arr(Helper.GetParam(iExp, "ChkMaxSeriesTemp_" & sExec(iE), moParam).ToString(), "D", ";")
            For [iS] As Integer = 0 To sSeries.Count - 1
                mTempLimits.Add(String.Format("S_{0}_{1}", sExec(iE), [iS]), oTemp([iS]))
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns False only when input validation fails; otherwise it returns True even when pResults
    ''' ends empty, and the rejection reasons are left in Messages.
    ''' </summary>
    Public Function Calculate(oData As IDatasetPT) As Boolean

        pResults = New List(Of IDatasetPT)

        Dim iNSize As Integer = oData.INSize
        Dim iResult As Integer = 0
        Dim sPlateDistC As String = oData.IPDist
        Dim sZone As String = Singleton.GetInstance.Zone.Trim()
        Dim dMaxControlArea As Double = CType(oData.ICasDim, Double)
        Dim dTLen As Double = CType(oData.ITLen, Double)
        Dim dVelMin As Double = 99999999
        Dim dVelMax As Double = 0
        Dim iMessage As Integer = 0
        Dim bHasCalculation As Boolean = False

        '-----------------------------------------------------------------------------------------------------
        'Definition list of variables
        Dim sExecType As String 'Execution type
        Dim iNomSize As Integer 'Nominal size
        Dim iBaseRow As Integer 'Actual row of base table
        Dim dWidth As Double
        Dim dVel As Double
        Dim dDimH As Double
        Dim iTest As Integer

        Dim sPlateDist As String
        Dim dPd As Double

        '-----------------------------------------------------------------------------------------------------

        Messages.GetInstance.Clear()

        ' Season flags: 0 means inactive and the code treats -1 as active, so at least one of
        ' winter and summer must be set.
        If oData.IActivew = 0 And oData.IActives = 0 Then
            Messages.GetInstance.Add("ER2001", "TESTAIR")
            Return False
        End If

        If oData.IActivew = -1 Then
            If Not LimitTester.TestAirDataWinter(oData, moParam, "PT") Then Return False
        End If

        If oData.IActives = -1 Then
            If Not LimitTester.TestAirDataSummer(oData, moParam, "PT") Then Return False
        End If

        If Not LimitTester.TestConfigurationPT(oData, moParam) Then Return False

        ' Runs with the requested product and bInp True so a specific product gets the detailed
        ' ER3012 message; for a wildcard product only the damper check applies here.
        If Not TestSeriesTemperature(oData, oData.IProduct, True) Then Return False

        ' dVelMin and dVelMax receive the smallest and largest requested flows, which the height
        ' checks below turn into velocities.
        GetAirFlowLimits(oData, dVelMin, dVelMax)

        ' Records the furthest stage any candidate reached (1 row found, 2 height fits, 3 and 4
        ' velocity bounds, 5 plate distance available, 6 row test passed, 7 native calculation
        ' done); stages 0 to 4 pick the fallback message at the end.
        iBaseRow = 0
        For Each sExecType In masExecutions
            ' An empty, "ALL" or "-" product means every execution type is tried; otherwise only
            ' the matching one.
            If sExecType = oData.IProduct Or oData.IProduct = "" Or oData.IProduct = "ALL" Or oData.IProduct = "-" Then
                If Not TestSeriesTemperature(oData, sExecType, False) Then Continue For

                ' The third argument is True for a wildcard product, which makes TestDifPressure
                ' report the combined ER3015 range instead of the single-type ER3010.
                If oData.IActivew <> 0 AndAlso Not TestDifPressure(sExecType, oData.IPDifw, oData.IProduct = "" Or oData.IProduct = "ALL" Or oData.IProduct = "-") Then
                    Continue For
                End If

                If oData.IActives <> 0 AndAlso Not TestDifPressure(sExecType, oData.IPDifs, oData.IProduct = "" Or oData.IProduct = "ALL" Or oData.IProduct = "-") Then
                    Continue For
                End If

                ' Sizes are tried from the last listed back to the first; an input size of 0 tries
                ' all of them, any other value only the equal one.
                For iM As Integer = maiNSizes.Count - 1 To 0 Step -1
                    iNomSize = maiNSizes(iM)
                    If iNomSize = iNSize Or iNSize = 0 Then
                        '---------------------------------------------------------------------------
                        'Find row in base table
                        '---------------------------------------------------------------------------
                        Dim drResultRows As DataRow = FindBaseRow(sExecType, iNomSize, sZone, oData.IDesign)
                        If drResultRows Is Nothing Then Continue For

                        If iBaseRow < 1 Then iBaseRow = 1

                        ' Height is DimD plus DimM1 with a damper, plus DimM2 when the second
                        ' damper flag is also set: DimD 600 and DimM1 200 with only IBDmp give
                        ' 800.
                        dDimH = CType(drResultRows("DimD"), Double)
                        If oData.IBDmp Then
                            dDimH += drResultRows("DimM1")
                            If oData.ICDmp Then
                                dDimH += drResultRows("DimM2")
                            End If
                        End If

                        ' The casing limit is applied only when the size is automatic; an
                        ' explicitly requested size is kept even if taller.
                        If iNSize = 0 AndAlso dDimH > dMaxControlArea Then Continue For
                        If iBaseRow < 2 Then iBaseRow = 2

                        ' The flow width is the full length, reduced by the bypass width when a
                        ' bypass is placed, or to 85 percent when no bypass width is given: 1000
                        ' becomes 850.
                        dWidth = dTLen
                        If oData.IBPos > 0 Then
                            If oData.IBWidth <> 0 Then
                                dWidth -= oData.IBWidth
                            Else
                                dWidth *= 0.85  'default minus 15% side H2
                            End If
                        End If

                        dVel = drResultRows("DimH")
                        ' Velocity is flow divided by 3600 and by the width times DimH times
                        ' 0.000001: flow 3600, width 1000 and DimH 500 give 1 / 0.5 = 2, compared
                        ' with the lower velocity limit, while the larger flow is compared with
                        ' the upper limit.
                        dDimH = dVelMin / 3600 / (dWidth * dVel * 0.000001)
                        If madVelLimits(0) > dDimH Then Continue For
                        If iBaseRow < 3 Then iBaseRow = 3

                        dDimH = dVelMax / 3600 / (dWidth * dVel * 0.000001)
                        If madVelLimits(1) < dDimH Then Continue For
                        If iBaseRow < 4 Then iBaseRow = 4

                        'Iterate PD
                        For iP As Integer = masPDists.Count - 1 To 0 Step -1
                            ' Plate distances are tried from the last listed back; a requested
                            ' distance other than empty or "-" keeps only that one.
                            sPlateDist = masPDists(iP)
                            If sPlateDistC <> sPlateDist And sPlateDistC <> "" And sPlateDistC <> "-" Then Continue For

                            ' The row column "Dx" plus the distance code holds the distance value,
                            ' and 0 there means the distance is not offered for this row.
                            dPd = drResultRows("Dx" & sPlateDist)
                            If dPd = 0 Then Continue For
                            If iBaseRow < 5 Then iBaseRow = 5

                            ' All outputs below are written to this clone, so each candidate added
                            ' to pResults carries its own execution type, size and distance.
                            Dim oDataT As IDatasetPT = oData.Clone()
                            oDataT.OProduct = sExecType
                            oDataT.ONSize = iNomSize
                            oDataT.OPDistm = CType(dPd, Decimal)
                            oDataT.OPDistC = sPlateDist
                            oDataT.OTLen = CType(dTLen, Decimal)

                            'If not present then bypass unit default: width as longest side
                            If oDataT.IBPos > 0 Then
                                If oDataT.IBWidth <> 0 Then
                                    oDataT.OBWidth = oDataT.IBWidth
                                End If
                                oDataT.OBPos = oDataT.IBPos
                            End If

                            iTest = TestBaseRow(drResultRows, oDataT)
                            ' A nonzero code is reported as ER(4100 + code) once per Calculate
                            ' call, guarded by iMessage still being 0, and the candidate is
                            ' skipped.
                            If iTest Then
                                If iMessage = 0 Then
                                    Messages.GetInstance().Add(String.Format("ER{0}", iTest + 4100), "TEST")
                                    iMessage = 2
                                End If
                                Continue For
                            Else
                                If iBaseRow < 6 Then iBaseRow = 6
                            End If

                            ' One part when SplitB exceeds the length or one part was requested:
                            ' SplitB 1500 with length 1200 gives 1, SplitB 1000 gives 2.
                            If (drResultRows("SplitB") > oDataT.OTLen) Or (oDataT.IDParts = 1) Then
                                oDataT.ODParts = 1
                            Else
                                oDataT.ODParts = 2
                            End If

                            ' OFBtyp is later used by FinalizeData2 for the B4 code change and the
                            ' picture key.
                            If drResultRows("SplitS") = 0 Then
                                oDataT.OFBtyp = 0
                            Else
                                oDataT.OFBtyp = 1
                            End If
                            'If not present then bypass unit default: Position as general side
                            oDataT.OBPos = oDataT.IBPos

                            ' A failed native calculation skips the candidate without adding a
                            ' message.
                            If Not moPTInterface.Calculate(oDataT) Then Continue For
                            If iBaseRow < 7 Then iBaseRow = 7

                            ' TestVelocity returns a negative code for a velocity below the limit
                            ' and a positive one above; both are reported as ER plus the absolute
                            ' value.
                            iResult = TestVelocity(oDataT)
                            If iResult > 0 Then
                                Messages.GetInstance().Add(String.Format("ER{0}", Math.Abs(iResult)), "VELO")
                                iMessage = 2
                                Continue For
                            ElseIf iResult < 0 Then
                                Messages.GetInstance().Add(String.Format("ER{0}", Math.Abs(iResult)), "VELO")
                                iMessage = 2
                                Continue For
                            End If

                            iResult = TestPressure(oDataT)
                            If iResult > 0 Then
                                Messages.GetInstance().Add(String.Format("ER{0}", Math.Abs(iResult)), "PRES")
                                iMessage = 3
                                Continue For
                            ElseIf iResult < 0 Then
                                Messages.GetInstance().Add(String.Format("ER{0}", Math.Abs(iResult)), "PRES")
                                Continue For
                            End If

                            If Not TestEta(oDataT) Then
                                Messages.GetInstance().Add("ER3401", "ETA")
                                Continue For
                            End If

                            If Not TestEtaClass(oDataT) Then
                                Messages.GetInstance().Add("ER3402", "ETA")
                                Continue For
                            End If

                            ' With a bypass placed, the resulting bypass width must lie within
                            ' madBypLimits(0) to madBypLimits(1) or the candidate is dropped
                            ' silently.
                            If oDataT.IBPos <> 0 And (madBypLimits(1) < CType(oDataT.OBWidth, Double) Or madBypLimits(0) > CType(oDataT.OBWidth, Double)) Then Continue For

                            ' FinalizeData1 always returns True, so only a failed price lookup in
                            ' FinalizeData2 can keep a candidate that passed every test out of
                            ' pResults.
                            If FinalizeData1(oDataT, drResultRows) Then
                                If FinalizeData2(oDataT, drResultRows) Then
                                    pResults.Add(oDataT)
                                End If
                            End If

                        Next   'PD loop
                    End If
                Next   'MS loop
            End If   'Execution type variant loop
        Next   'Execution type loop

        ' Only when no rejection message was added does the furthest stage choose a generic
        ' reason; stages 5 and above add nothing here.
        If Messages.GetInstance.Container.Count = 0 Then
            Select Case iBaseRow
                Case 0
                    Messages.GetInstance.Add("ER4114", "CALC")
                Case 1
                    Messages.GetInstance.Add("ER4115", "CALC")
                Case 2
                    Messages.GetInstance.Add("ER4117", "CALC")
                Case 3
                    Messages.GetInstance.Add("ER4116", "CALC")
                Case 4
                    Messages.GetInstance.Add("ER4118", "CALC")
            End Select
        End If

        Dim oMessages As Messages = Messages.GetInstance
        oMessages = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Returns through dMin and dMax the smallest and largest nonzero flow over both active
    ''' seasons, each side's volume flows and its mass flows divided by 1.2. With no nonzero flow,
    ''' dMin stays 99999999 and dMax 0, and both velocity checks in Calculate pass.
    ''' </summary>
    Private Sub GetAirFlowLimits(oData As IDatasetPT, ByRef dMin As Double, ByRef dMax As Double)

        Dim dVelMin As Double = 99999999
        Dim dVelMax As Double = 0

        'derive minimum and maximum air velocity from volume flow requirement
        If oData.IActivew Then
            '------------------------------------------------------------------------------------
            'Winter
            '------------------------------------------------------------------------------------
            If CType(oData.IV1w, Double) < dVelMin And oData.IV1w <> 0 Then dVelMin = CType(oData.IV1w, Double)
            If CType(oData.IV1w, Double) > dVelMax And oData.IV1w <> 0 Then dVelMax = CType(oData.IV1w, Double)

            If CType(oData.IV2w, Double) < dVelMin And oData.IV2w <> 0 Then dVelMin = CType(oData.IV2w, Double)
            If CType(oData.IV2w, Double) > dVelMax And oData.IV2w <> 0 Then dVelMax = CType(oData.IV2w, Double)

            ' Mass flows are scaled before comparison: IM1w 2400 counts as 2000.
            If oData.IM1w <> 0 AndAlso (CType(oData.IM1w, Double) / 1.2) < dVelMin Then dVelMin = CType(oData.IM1w, Double) / 1.2
            If oData.IM1w <> 0 AndAlso (CType(oData.IM1w, Double) / 1.2) > dVelMax Then dVelMax = CType(oData.IM1w, Double) / 1.2

            If oData.IM2w <> 0 AndAlso (CType(oData.IM2w, Double) / 1.2) < dVelMin Then dVelMin = CType(oData.IM2w, Double) / 1.2
            If oData.IM2w <> 0 AndAlso (CType(oData.IM2w, Double) / 1.2) > dVelMax Then dVelMax = CType(oData.IM2w, Double) / 1.2
        End If

        If oData.IActives Then
            '------------------------------------------------------------------------------------
            'Summer
            '------------------------------------------------------------------------------------
            If CType(oData.IV1s, Double) < dVelMin And oData.IV1s <> 0 Then dVelMin = CType(oData.IV1s, Double)
            If CType(oData.IV1s, Double) > dVelMax And oData.IV1s <> 0 Then dVelMax = CType(oData.IV1s, Double)

            If CType(oData.IV2s, Double) < dVelMin And oData.IV2s <> 0 Then dVelMin = CType(oData.IV2s, Double)
            If CType(oData.IV2s, Double) > dVelMax And oData.IV2s <> 0 Then dVelMax = CType(oData.IV2s, Double)

            If oData.IM1s <> 0 AndAlso (CType(oData.IM1s, Double) / 1.2) < dVelMin Then dVelMin = CType(oData.IM1s, Double) / 1.2
            If oData.IM1s <> 0 AndAlso (CType(oData.IM1s, Double) / 1.2) > dVelMax Then dVelMax = CType(oData.IM1s, Double) / 1.2

            If oData.IM2s <> 0 AndAlso (CType(oData.IM2s, Double) / 1.2) < dVelMin Then dVelMin = CType(oData.IM2s, Double) / 1.2
            If oData.IM2s <> 0 AndAlso (CType(oData.IM2s, Double) / 1.2) > dVelMax Then dVelMax = CType(oData.IM2s, Double) / 1.2
        End If

        dMin = dVelMin
        dMax = dVelMax

    End Sub

    ''' <summary>
    ''' Filters the base table by execution type and size, adding BTypF = 1 when the design is 1,
    ''' and returns only the first matching row, or Nothing when none matches.
    ''' </summary>
    Private Function FindBaseRow(sExecType As String, iNSize As Integer, sRegion As String, iDesign As Integer) As DataRow
        Dim s As String = ""

        If iDesign = 1 Then
            s = String.Format("Exec='{0}' AND NSize={1} AND BTypF={2}", sExecType, iNSize, 1)
        Else
            s = String.Format("Exec='{0}' AND NSize={1}", sExecType, iNSize)
        End If
        Dim aRows() As DataRow = Singleton.GetInstance.PTDataTable.Select(s)
        If aRows.Count = 0 Then Return Nothing
        Return aRows(0)
    End Function

    ''' <summary>
    ''' Copies the row's dimension columns and the requested flows into the output fields, rounds
    ''' the plate distance and computes wet-bulb values for the outlet states of active seasons; it
    ''' always returns True.
    ''' </summary>
    Private Function FinalizeData1(oData As IDatasetPT, oBaseRow As DataRow) As Boolean
        With oData

            .ODimA = oBaseRow("DimH")
            .ODimB = oBaseRow("DimD")
            .ODimC = oBaseRow("DimB1")
            .ODimD = oBaseRow("DimB2")
            .ODimE = oBaseRow("DimM1")
            .ODimF = oBaseRow("DimM2")

            .ONV1s = .IV1s
            .ONV1w = .IV1w
            .ONV2s = .IV2s
            .ONV2w = .IV2w

            ' Rounds to one decimal with halves going away from zero: 2.45 becomes 2.5.
            .OPDistm = Math.Round(.OPDistm, 1, MidpointRounding.AwayFromZero)
            If .IActivew = -1 Then  'Calculate wet bulb - V20160809
                Helper.SetAirWB(.IBPres, .OT12w, .OF12w, .OW12w)
                Helper.SetAirWB(.IBPres, .OT22w, .OF22w, .OW22w)
            End If
            If .IActives = -1 Then
                Helper.SetAirWB(.IBPres, .OT12s, .OF12s, .OW12s)
                Helper.SetAirWB(.IBPres, .OT22s, .OF22s, .OW22s)
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Builds the order code, looks up price and weight, and derives the picture key from the code.
    ''' It returns False when the price lookup returns nonzero, and throws when the code has fewer
    ''' than six "/" parts or shorter parts than the substrings below need.
    ''' </summary>
    Private Function FinalizeData2(oData As IDatasetPT, oBaseRow As DataRow) As Boolean
        Dim dPrice As Double = 0
        Dim dWeight1 As Double = 0
        Dim dWeight2 As Double = 0
        Dim sVersion As String = ""
        Dim sValuta As String = ""
        Dim dPc As Double = 0
        Dim dEh As Double = 0
        Dim iResult As Integer

        With oData
            .OFamily = .IFamily
            .OTxKey = String.Format("PT{0}.rtf", .OProduct)
            .OCode = CodeBuilder.GetCodePT(oData)
        End With
        iResult = PriceBuilder.GetPriceAndWeightPT(oData.OCode, dPrice, sValuta, dWeight1, sVersion, dPc, dEh, dWeight2)
        ' A nonzero result from the price lookup drops the candidate in Calculate.
        If iResult Then Return False

        With oData
            .OPrice = dPrice
            .OWeight = Math.Round(dWeight1, 1)
            .OVersion = Helper.GetCalcVersion(sVersion, dPc, dEh)
            .OValuta = sValuta
            If .OFBtyp = 1 And (.IInstall = 1 Or .IInstall = 3) Then 'threshold half Al
                ' With a fire block and install type 1 or 3, a weight above the row's Split4Kg
                ' overwrites characters 38 and 39 of the code with "B4" before OBCode and the
                ' picture key read it.
                If oBaseRow("Split4Kg") < .OWeight Then Mid(.OCode, 38, 2) = "B4"
            End If

            .OBCode = String.Format("{0};{1};01", Singleton.GetInstance.CustomerID, .OCode)
        End With
        Dim sTest As String = oData.OCode
        Dim sPic As String = ""
        ' Codes whose third character is Z or Y start the key with their first three characters
        ' plus P for install 0 or 1 and D otherwise; all others start with "PT".
        If sTest(2) = "Z" Or sTest(2) = "Y" Then
            sPic = sTest.Substring(0, 3)
            If oData.IInstall = 0 Or oData.IInstall = 1 Then
                sPic &= "P"
            Else
                sPic &= "D"
            End If
        Else
            sPic = "PT"
        End If

        ' Adds the coupling code from part 3 and the fire block from part 5 unless they are
        ' placeholder dashes; without a fire block code, a fire block type of 1 still adds "_B4".
        Dim sParts() As String = sTest.Split("/")
        Dim sCouple As String = sParts(3).Substring(0, 3)
        If sCouple <> "---" Then sPic = sPic & "_" & sCouple
        Dim sFireBlock As String = sParts(5).Substring(8, 2)
        If sFireBlock <> "--" Then
            sPic = sPic & "_" & sFireBlock
        Else
            If oData.OFBtyp = 1 Then sPic &= "_B4"
        End If

        Dim sSerie As String = sTest.Substring(0, 2)
        ' Characters 4 to 6 convert implicitly to an Integer: a code starting "SVZ250" with
        ' placeholder parts, install 0 and OFBtyp 0 yields "SVZP_SWV.png".
        Dim iNum As Integer = sTest.Substring(3, 3)


        If sSerie = "SV" Then
            If iNum >= 200 Then
                sPic &= "_SWV"
            End If
        ElseIf sSerie = "FV" Then
            If iNum >= 240 Then
                sPic &= "_SWV"
            End If
        End If

        sPic &= ".png"

        oData.OZnKey = sPic
        Return True

    End Function
    ''' <summary>
    ''' Per active season only the first failing check is reported, in the order side 1 low, side 2
    ''' low, side 1 high, side 2 high; 0 means all pass.
    ''' </summary>
    Private Function TestVelocity(oData As IDatasetPT) As Integer
        Dim iResult As Integer = 0
        With oData
            If .IActivew = -1 Then
                If .OVel1w < madVelLimits(0) Then
                    iResult = -3201
                ElseIf .OVel2w < madVelLimits(0) Then
                    iResult = -3202
                ElseIf .OVel1w > madVelLimits(1) Then
                    iResult = 3203
                ElseIf .OVel2w > madVelLimits(1) Then
                    iResult = 3204
                End If
            End If

            ' Summer runs after winter, so when both seasons fail the summer code replaces the
            ' winter one.
            If .IActives = -1 Then
                If .OVel1s < madVelLimits(0) Then
                    iResult = -3205
                ElseIf .OVel2s < madVelLimits(0) Then
                    iResult = -3206
                ElseIf .OVel1s > madVelLimits(1) Then
                    iResult = 3207
                ElseIf .OVel2s > madVelLimits(1) Then
                    iResult = 3208
                End If
            End If
        End With
        Return iResult

    End Function

    ''' <summary>
    ''' Checks each side's dry pressure drop of each active season against the parameter range, then
    ''' against the requested maxima; negative codes mean too low, positive too high, 0 all pass,
    ''' and a summer failure replaces a winter one.
    ''' </summary>
    Private Function TestPressure(oData As IDatasetPT) As Integer
        Dim iResult As Integer = 0

        With oData
            If .IActivew = -1 Then

                If .ODPdry1w < madPresLimits(0) Then
                    iResult = -3301
                ElseIf .ODPdry2w < madPresLimits(0) Then
                    iResult = -3302
                ' The upper bound is the sum of the second and third limits: with "20;250;50" any
                ' drop above 300 fails.
                ElseIf .ODPdry1w > madPresLimits(1) + madPresLimits(2) Then
                    iResult = 3303
                ElseIf .ODPdry2w > madPresLimits(1) + madPresLimits(2) Then
                    iResult = 3304
                End If

                ' The requested maxima are checked only when IPmax1 is nonzero and no range check
                ' has failed; side 2 is then compared with IPmax2 even if that is 0.
                If iResult = 0 And .IPmax1 <> 0 Then
                    If .ODPdry1w > .IPmax1 Then
                        iResult = 3305
                    ElseIf .ODPdry2w > .IPmax2 Then
                        iResult = 3306
                    End If
                End If

            End If

            If .IActives = -1 Then

                If .ODPdry1s < madPresLimits(0) Then
                    iResult = -3307
                ElseIf .ODPdry2s < madPresLimits(0) Then
                    iResult = -3308
                ElseIf .ODPdry1s > madPresLimits(1) + madPresLimits(2) Then
                    iResult = 3309
                ElseIf .ODPdry2s > madPresLimits(1) + madPresLimits(2) Then
                    iResult = 3310
                End If

                If iResult = 0 And .IPmax1 <> 0 Then
                    If .ODPdry1s > .IPmax1 Then
                        iResult = 3311
                    ElseIf .ODPdry2s > .IPmax2 Then
                        iResult = 3312
                    End If
                End If

            End If
        End With

        Return iResult

    End Function

    ''' <summary>
    ''' Reads the range for the execution type straight from PTParam, not through the expert-level
    ''' lookup, and returns False with a message when the value lies outside it; bOpti switches to
    ''' ER3015 with the ranges under the F and S keys.
    ''' </summary>
    Private Function TestDifPressure(sExec As String, dDifPa As Double, bOpti As Boolean) As Boolean
        Dim aLimits() As Double = CType(Helper.Str2Arr(Singleton.GetInstance.PTParam.Item("DiffPressDropRange_" & sExec).ToString(), "D", ";"), Double())

        If dDifPa < aLimits(0) Or dDifPa > aLimits(1) Then
            If Not bOpti Then
                Messages.GetInstance.Add("ER3010", "TEST", , "IPDifw/s", aLimits)
            Else
                Dim aFirst() As Double = CType(Helper.Str2Arr(Singleton.GetInstance.PTParam.Item("DiffPressDropRange_F").ToString(), "D", ";"), Double())
                Dim aSec() As Double = CType(Helper.Str2Arr(Singleton.GetInstance.PTParam.Item("DiffPressDropRange_S").ToString(), "D", ";"), Double())
                Messages.GetInstance.Add("ER3015", "TEST", , "IPDifw/s", New Double() {aFirst(0), aFirst(1), aSec(0), aSec(1)})
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rejects inlet temperatures of active seasons above the damper limit (when a damper is set)
    ''' or above the limit for the execution type and series. bInp selects the detailed ER3012 over
    ''' the generic ER3013, and any exception, such as a missing key, becomes ER9903 and False.
    ''' </summary>
    Private Function TestSeriesTemperature(oData As IDatasetPT, sExec As String, bInp As Boolean) As Boolean
        Try
            With oData
                If .IBDmp Then
                    Dim dLim = mTempLimits("DAMPER")
                    If .IActivew = -1 Then
                        If (dLim < .IT11w) Or (dLim < .IT21w) Then
                            Messages.GetInstance.Add("ER3014", "TESTAIR2", , , New Double() {dLim})
                            Return False
                        End If
                    End If
                    If .IActives = -1 Then
                        If (dLim < .IT11s) Or (dLim < .IT21s) Then
                            Messages.GetInstance.Add("ER3014", "TESTAIR2", , , New Double() {dLim})
                            Return False
                        End If
                    End If
                End If

                ' Wildcard execution types have no series limit, so only the damper check applies
                ' to them.
                If sExec = "-" Or sExec = "ALL" Or sExec = "" Then Return True

                Dim sKey As String = String.Format("S_{0}_{1}", sExec, .ISeries)
                ' A series index without an entry made in Startup throws here and is reported
                ' through the Catch block.
                Dim dLimit = mTempLimits(sKey)

                If .IActivew = -1 Then
                    If (dLimit < .IT11w) Or (dLimit < .IT21w) Then
                        If bInp Then
                            Messages.GetInstance.Add("ER3012", "TESTAIR2", , , New Object() {sExec, masSeries(.ISeries), dLimit})
                        Else
                            Messages.GetInstance.Add("ER3013", "TESTAIR2")
                        End If
                        Return False
                    End If
                End If
                If .IActives = -1 Then
                    If (dLimit < .IT11s) Or (dLimit < .IT21s) Then
                        If bInp Then
                            Messages.GetInstance.Add("ER3012", "TESTAIR2", , , New Object() {sExec, masSeries(.ISeries), dLimit})
                        Else
                            Messages.GetInstance.Add("ER3013", "TESTAIR2")
                        End If
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Messages.GetInstance.Add("ER9903", "SYSTEM", , , ex.Message)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' For each active season a nonzero requested dry or humidity efficiency must not exceed the
    ''' calculated side-2 value; 0 means no requirement.
    ''' </summary>
    Private Function TestEta(oData As IDatasetPT) As Boolean
        Dim bOk As Boolean = True

        With oData

            If .IActives = -1 Then
                If oData.IEtaDs <> 0 AndAlso oData.IEtaDs > oData.OEtaD2s Then bOk = False
                If oData.IEtaWs <> 0 AndAlso oData.IEtaWs > oData.OEtaH2s Then bOk = False
            End If

            If .IActivew = -1 Then
                If oData.IEtaDw <> 0 AndAlso oData.IEtaDw > oData.OEtaD2w Then bOk = False
                If oData.IEtaWw <> 0 AndAlso oData.IEtaWw > oData.OEtaH2w Then bOk = False
            End If
        End With

        Return bOk

    End Function

    ''' <summary>
    ''' Fails when a nonzero requested class is smaller than the calculated OEnHClass; 0 means no
    ''' class was requested.
    ''' </summary>
    Private Function TestEtaClass(oData As IDatasetPT) As Boolean
        Dim bOk As Boolean = True

        If oData.IHClass <> 0 AndAlso oData.IHClass < oData.OEnHClass Then bOk = False
        Return bOk

    End Function

    Private Function TestBaseRow(oRow As DataRow, oData As IDatasetPT) As Integer
        With oData

        End With
        Return 0

    End Function

End Class
