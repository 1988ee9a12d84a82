/*
 * A single xUnit test reaches the engine assembly through reflection and checks that the heat
 * exchanger's outgoing air humidity ratio equals the indoor humidity ratio of the extract branch
 * attached to it. It registers a scheduler for the current thread, builds the exchanger from two
 * fresh data objects, adds one branch, and reads W_air_out once.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class COMETH_Echangeur_BBIOTests
{
    // Indoor air at 0.008 kg/kg and the default density 1.204 kg/m3 in the extract branch.
    [Fact]
    public void The_Extract_Air_Humidity_Is_The_Indoor_Humidity_Ratio()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        // The scheduler is tagged with the current thread's managed id and added to the pool
        // before the exchanger is created.
        var cadenceur = new COMETH_CadenceurDuProjetCourant(0, 24) { Index = Thread.CurrentThread.ManagedThreadId };
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeCadenceur").GetMethod("AddCadenceur").Invoke(null, new object[] { cadenceur });
        object echangeur = Activator.CreateInstance(
            re2020.GetType("RE2020.Core.Engine.COMETH_Echangeur_BBIO"),
            Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Data_Echangeur_BBIO")),
            Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Data_Sortie_Ventilation_Mecanique")));
        object repris = Activator.CreateInstance(re2020.GetType("RE2020.Core.Engine.COMETH_Ventil_Specifique_Repris_Ven_Nat"));
        // Only W_Int is set on the branch, so 0.008 can reach the result only through that
        // property.
        repris.GetType().GetProperty("W_Int").SetValue(repris, 0.008);
        ((IList)echangeur.GetType().GetProperty("Ventil_Specifique_Repris_Collection").GetValue(echangeur)).Add(repris);

        double w = (double)echangeur.GetType().GetMethod("W_air_out").Invoke(echangeur, null);

        Assert.Equal(0.008, w);
    }
}
