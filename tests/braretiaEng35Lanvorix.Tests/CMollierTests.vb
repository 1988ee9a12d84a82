Imports System.Threading.Tasks
Imports Xunit

''' <summary>
''' The psychrometric functions of CMollier, with the pressure in kPa as the engine passes it
''' (mbar / 10).
''' </summary>
Public Class CMollierTests

    ''' <summary>
    ''' Standard atmospheric pressure in kPa: 1013.25 mbar divided by 10.
    ''' </summary>
    Private Const P As Double = 101.325

    <Fact>
    Public Sub Humidity_FromRelativeHumidity_ReturnsIt()
        ' With mode 3 the fourth argument is the relative humidity itself, so 0.5 comes back
        ' unchanged.
        Assert.Equal(0.5, CMollier.Humidity(20, P, 3, 0.5), 6)
    End Sub

    <Fact>
    Public Sub DewPoint_GivenInKelvin_IsReturnedUnchanged()
        Assert.Equal(283.15, CMollier.DewPoint(293.15, P, 2, 283.15, CMollier.MOL_TEMPERATURE.molKelvin), 6)
    End Sub

    <Fact>
    Public Sub DewPoint_FromWetBulbInKelvin_MatchesTheCelsiusResult()
        Dim dCelsius As Double = CMollier.DewPoint(20, P, 1, 14)

        ' 20 °C is 293.15 K and a 14 °C wet bulb is 287.15 K, so the Kelvin result must equal the
        ' Celsius result plus 273.15.
        Assert.Equal(dCelsius + 273.15, CMollier.DewPoint(293.15, P, 1, 287.15, CMollier.MOL_TEMPERATURE.molKelvin), 6)
    End Sub

    <Fact>
    Public Sub WetBulb_FromDewPointBelowZero_LiesBetweenDewPointAndDryBulb()
        ' The call runs in a task with a ten-second wait, so an iteration that never ends fails
        ' the test instead of hanging the run.
        Dim oTask As Task(Of Double) = Task.Run(Function() CMollier.WetBulb(5, P, 2, -5))

        Assert.True(oTask.Wait(10000), "WetBulb did not return")
        Assert.InRange(oTask.Result, -5.0, 5.0)
    End Sub

    <Fact>
    Public Sub CP_l_OfDryAirAt20C_IsAbout1006()
        ' The range 1.0 to 1.01 shows the result is in kJ/(kg·K), about 1.006 for dry air at 20
        ' °C.
        Assert.InRange(CMollier.CP_l(20), 1.0, 1.01)
    End Sub

    <Fact>
    Public Sub CP_d_OfVapourAt20C_IsAbout184()
        Assert.InRange(CMollier.CP_d(20), 1.8, 1.9)
    End Sub

End Class
