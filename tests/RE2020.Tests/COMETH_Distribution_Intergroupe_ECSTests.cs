using System;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class COMETH_Distribution_Intergroupe_ECSTests
{
    // A network without primary pipes. The central tank sets the supply to 60 °C for one hour;
    // the next hour, left alone, the network takes its temperature from its groups again.
    [Fact]
    public void A_Supply_Temperature_Set_From_Outside_Holds_For_One_Hour_Only()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        var climat = new COMETH_ClimatDuProjetCourant(24, false) { Index = Thread.CurrentThread.ManagedThreadId };
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeClimat").GetMethod("AddClimat").Invoke(null, new object[] { climat });
        Type distType = re2020.GetType("RE2020.Core.Engine.COMETH_Distribution_Intergroupe_ECS");
        object data = Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Data_Distribution_Intergroupe_ECS"));
        var dist = (IMoteur_Distribution_Intergroupe_ECS)Activator.CreateInstance(distType, data, null);
        distType.GetMethod("Init").Invoke(dist, null);
        double ownTemperature = dist.theta_moy_prim_e;

        dist.Calcul_Theta_moy_prim_e(60);
        distType.GetProperty("Has_Been_Set_From_PCAD").SetValue(dist, true);
        dist.Run();
        Assert.Equal(57.5, dist.theta_moy_prim_e);

        dist.Run();
        Assert.Equal(ownTemperature, dist.theta_moy_prim_e);
    }
}
