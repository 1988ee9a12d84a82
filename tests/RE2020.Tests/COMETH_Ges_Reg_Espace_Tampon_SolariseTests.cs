using System;
using System.Reflection;
using RE2020;
using Xunit;

public class COMETH_Ges_Reg_Espace_Tampon_SolariseTests
{
    private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    // Cooling-season thresholds: close below 22, close gradually below 23, open from 25, fully at
    // 26. Fully open at 27, then falling to 22.5, halfway between the two closing thresholds.
    [Fact]
    public void A_Falling_Temperature_Between_The_Closing_Thresholds_Closes_The_Vents_In_Proportion()
    {
        object ges = Cooling_Season();

        Assert.Equal(1.0, Step(ges, 27.0));
        Assert.Equal(0.5, Step(ges, 22.5), 9);
    }

    // Same thresholds. Closed vents at 24, then falling to 23.5, above the upper closing
    // threshold: they stay closed. Fully open at 27, then falling to 24: they stay fully open.
    [Fact]
    public void A_Falling_Temperature_Above_The_Upper_Closing_Threshold_Keeps_The_Vents_As_They_Were()
    {
        object ges = Cooling_Season();

        Assert.Equal(0.0, Step(ges, 24.0));
        Assert.Equal(0.0, Step(ges, 23.5));
        Assert.Equal(1.0, Step(ges, 27.0));
        Assert.Equal(1.0, Step(ges, 24.0));
    }

    // The cooling-season thresholds 22 / 23 / 25 / 26, chosen as Run chooses them.
    private static object Cooling_Season()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        Type dataType = re2020.GetType("RE2020.Core.COMETH_Data_Ges_Reg_Espace_Tampon_Solarise");
        object data = Activator.CreateInstance(dataType);
        ((double[])dataType.GetProperty("Thetaet_fer2").GetValue(data))[0] = 22;
        ((double[])dataType.GetProperty("Thetaet_fer1").GetValue(data))[0] = 23;
        ((double[])dataType.GetProperty("Thetaet_ouv1").GetValue(data))[0] = 25;
        ((double[])dataType.GetProperty("Thetaet_ouv2").GetValue(data))[0] = 26;
        Type gesType = re2020.GetType("RE2020.Core.Engine.COMETH_Ges_Reg_Espace_Tampon_Solarise");
        object ges = Activator.CreateInstance(gesType, new[] { data });
        gesType.GetMethod("Calcul_Parametre_Consigne_Surv_Nat_Espace_Tampon", Any).Invoke(ges, null);
        return ges;
    }

    // One hour of the required opening ratio, as Run steps it once the thresholds are chosen.
    private static double Step(object ges, double theta)
    {
        Type t = ges.GetType();
        t.GetField("m_Theta_regul_h_1", Any).SetValue(ges, t.GetField("m_Theta_regul", Any).GetValue(ges));
        t.GetField("m_Theta_regul", Any).SetValue(ges, theta);
        t.GetMethod("Calcul_Ratio_Surv_Nat_Req", Any).Invoke(ges, null);
        t.GetMethod("Update_Param_Calcul").Invoke(ges, null);
        return (double)t.GetField("m_Rouv_req_h", Any).GetValue(ges);
    }
}
