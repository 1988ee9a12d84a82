Imports System.IO
Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' The JSON commands of the Lanvorix engine. The data path is the test's output folder, which holds
''' CYVELIN.dll and the workbooks beside the library. The program key check stays in force: only the
''' refusal is tested through STARTUP; the other tests begin behind it, with the cache set up the way
''' STARTUP leaves it.
''' </summary>
Public Class LanvorixEngineTests

    Private Shared ReadOnly DataPath As String = Path.GetDirectoryName(New Uri(GetType(LanvorixEngine).Assembly.CodeBase).LocalPath)

    ''' <summary>
    ''' What STARTUP does after the key check passed: data path, zone from the key, the three
    ''' workbooks opened into the Singleton cache, and the engine marked as started.
    ''' </summary>
    Private Shared Function StartedEngine() As LanvorixEngine
        With Singleton.GetInstance
            .DataPath = DataPath
            .InternMode = 0
            .Zone = "01"
            .Expert = 0
            .PrsPwd = ""
            .CustomerID = "000000"
        End With
        Assert.Equal("OK", LanvorixEngineHelper.OpenCalcAndBaseWorkSheets("PT"))
        Assert.Equal("OK", LanvorixEngineHelper.OpenCalcAndBaseWorkSheets("GS"))
        Assert.Equal("OK", LanvorixEngineHelper.OpenCalcAndBaseWorkSheets("RT"))
        Dim oEngine As New LanvorixEngine
        GetType(LanvorixEngine).GetField("mbStarted", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oEngine, True)
        Return oEngine
    End Function

    Private Shared Function Execute(oEngine As LanvorixEngine, oRequest As JObject) As JToken
        Dim sRequest As String = oRequest.ToString()
        Return JToken.Parse(oEngine.ExecuteCommand(sRequest))
    End Function

    ''' <summary>Winter case: warm, moist exhaust air against cold outdoor air.</summary>
    Private Shared Function WinterRequest(sCmd As String) As JObject
        Return New JObject From {
            {"CMD", sCmd}, {"BatchMode", 0}, {"RebateKey", "BRARETIA:01:0;0"},
            {"Activew", -1}, {"BPres", 1013.25},
            {"T11w", 22}, {"F11w", 50}, {"T21w", -5}, {"F21w", 80},
            {"V1w", 3000}, {"V2w", 3000}}
    End Function

    <Fact>
    Public Sub Startup_WithMadeUpProgramKey_IsRefused()
        Dim oRequest As New JObject From {
            {"CMD", "STARTUP"}, {"ProgKey", "5A3C1F0E7D2B4A6C8E9F1D3B5A7C9E0F2D4B6A8C"}, {"DataPath", DataPath}}

        Dim oResult As JToken = Execute(New LanvorixEngine, oRequest)

        Assert.Equal("ER0005", oResult("RState").ToString())
    End Sub

    <Fact>
    Public Sub CalcRTX_ReturnsRotorsComputedByCyvelin()
        Dim oResult As JToken = Execute(StartedEngine(), WinterRequest("CALCRTX").Also("Product", "A"))

        Assert.Equal(JTokenType.Array, oResult.Type)
        Assert.NotEmpty(oResult)
        For Each oRotor As JToken In oResult
            Assert.Equal(1, CInt(oRotor("Calc")))
            ' Outlets between the inlet temperatures: the exhaust cools, the outdoor air warms.
            Assert.InRange(CDbl(oRotor("T12w")), -5.0, 22.0)
            Assert.InRange(CDbl(oRotor("T22w")), -5.0, 22.0)
            Assert.True(CDbl(oRotor("T22w")) > 5 AndAlso CDbl(oRotor("EtaD2w")) > 50)
            Assert.StartsWith("---A0-", oRotor("Code").ToString())
        Next
    End Sub

    <Fact>
    Public Sub CalcPWT_ReturnsPlateExchangerComputedByCyvelin()
        Dim oRequest As JObject = WinterRequest("CALCPWT")
        oRequest.Add("Product", "S")
        oRequest.Add("NSize", 600)
        oRequest.Add("PDist", "3")
        oRequest.Add("TLen", 600)

        Dim oResult As JToken = Execute(StartedEngine(), oRequest)

        Assert.Equal(JTokenType.Array, oResult.Type)
        Dim oPlate As JToken = Assert.Single(oResult)
        Assert.Equal("SVK600/-3/0600/", oPlate("Code").ToString().Substring(0, 15))
        Assert.InRange(CDbl(oPlate("T12w")), -5.0, 22.0)
        Assert.InRange(CDbl(oPlate("T22w")), 5.0, 22.0)
        ' Condensate from the exhaust air, and its price from the workbook.
        Assert.True(CDbl(oPlate("CWat1w")) > 0)
        Assert.Equal(1250.0, CDbl(oPlate("Price")))
    End Sub

    <Fact>
    Public Sub GetPriceAndWeight_ReturnsTheWorkbooksComputedPrice()
        StartedEngine()
        Dim oRequest As New JObject From {
            {"CMD", "GETPRICEANDWEIGHT"}, {"ProgKey", ""}, {"DataPath", DataPath}, {"ProdType", "PT"},
            {"Zone", "01"}, {"Expert", 0}, {"Rebate1", 10},
            {"Code", "SVK600/-3/0600/------/--,H,-/-,--,--,--/----/-"}}

        Dim oResult As JToken = Execute(New LanvorixEngine, oRequest)

        Assert.Equal("OK", oResult("RState").ToString())
        ' (560 + 1150 per metre * 0.6 m) less 10 %; 74 kg per metre * 0.6 m.
        Assert.Equal(1125.0, CDbl(oResult("Price")))
        Assert.Equal(1250.0, CDbl(oResult("PriceIntern")))
        Assert.Equal(44.0, CDbl(oResult("Weight")))
        Assert.Equal("EUR", oResult("Valuta").ToString())
    End Sub

    <Fact>
    Public Sub GetPriceAndWeight_CodeLettersReachTheWorkbooksFormulas()
        Dim oRequest As New JObject From {
            {"CMD", "GETPRICEANDWEIGHT"}, {"ProgKey", ""}, {"DataPath", DataPath}, {"ProdType", "PT"},
            {"Zone", "02"}, {"Expert", 0}, {"Rebate1", 15}, {"Rebate2", 5},
            {"Code", "FWK800/-3/1200/BS-250/--,H,-/-,--,--,--/----/-"}}

        Dim oResult As JToken = Execute(New LanvorixEngine, oRequest)

        ' Execution F (written over the sheet's "S") adds 150: (730 + 1890 * 1.2 + 250 * 0.8 + 150)
        ' * 1.12 for zone 2, less 15 % and 5 %.
        Assert.Equal(3749.76, CDbl(oResult("PriceIntern")))
        Assert.Equal(3027.93, CDbl(oResult("Price")))
    End Sub

    <Fact>
    Public Sub GetPriceAndWeight_WithoutExpert_ReturnsThePrice()
        StartedEngine()
        Dim oRequest As New JObject From {
            {"CMD", "GETPRICEANDWEIGHT"}, {"ProgKey", ""}, {"DataPath", DataPath}, {"ProdType", "PT"},
            {"Zone", "01"}, {"Code", "SVK600/-3/0600/------/--,H,-/-,--,--,--/----/-"}}

        Dim oResult As JToken = Execute(New LanvorixEngine, oRequest)

        Assert.Equal("OK", oResult("RState").ToString())
        Assert.Equal(1250.0, CDbl(oResult("Price")))
    End Sub

    <Fact>
    Public Sub ReadRebate_WrongRebateKey_IsRefused()
        Dim oRequest As New JObject From {{"CMD", "READREBATE"}, {"Mode", "PT"}, {"RebateKey", "ABCDEF"}}

        Dim oResult As JToken = Execute(New LanvorixEngine, oRequest)

        Assert.Equal("ER0013", oResult("RState").ToString())
    End Sub

    <Fact>
    Public Sub CalcPWT_AirflowOutOfRange_GivesLimitTesterMessage()
        Dim oRequest As JObject = WinterRequest("CALCPWT")
        oRequest("V1w") = 90000

        Dim oResult As JToken = Execute(StartedEngine(), oRequest)

        Assert.Equal("ER3001", oResult("RState").ToString())
        Assert.Equal(New Double() {200, 50000}, oResult("RArgs").Select(Function(t) CDbl(t)).ToArray())
    End Sub

End Class

Friend Module JObjectExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function Also(oObject As JObject, sName As String, oValue As JToken) As JObject
        oObject.Add(sName, oValue)
        Return oObject
    End Function
End Module
