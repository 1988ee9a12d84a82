/*
 * Builds a combustion generator from boiler data through the engine's non-public creation method.
 * It checks that the standby loss factor P_Qp_g is 0.5 when the combustion circuit has no fan. A
 * clock for this thread is first registered in the engine's pool, keyed by the managed thread id,
 * and only then is the engine created.
 */
using System;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class T5_GARTERIX_Gaz_MoteurTests
{
    // A 24 kW natural gas condensing boiler with a measured auxiliary power, its other figures by
    // default, and no fan in its combustion circuit.
    [Fact]
    public void Gas_boiler_without_a_fan_is_accepted_with_a_standby_loss_factor_of_one_half()
    {
        T5_GARTERIX_Gaz_Data data = new T5_GARTERIX_Gaz_Data
        {
            Combustible_Gaz = E_Combustible_Gaz.Gaz_naturel,
            Ventilation = E_Ventilation_Generateur_Combustion.Absence_de_ventilateur,
            Valeur_Mesuree_Defaut_Q_aux_nom = E_Valeur_Mesuree_Defaut.Valeur_Mesuree,
            Pn_gen = 24.0,
        };
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        var cadenceur = new COMETH_CadenceurDuProjetCourant(0, 24) { Index = Thread.CurrentThread.ManagedThreadId };
        // AddCadenceur is static, so Invoke takes null as its target.
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeCadenceur").GetMethod("AddCadenceur").Invoke(null, new object[] { cadenceur });
        Type moteurType = re2020.GetType("RE2020.Core.T5_GARTERIX_Gaz_Moteur");
        // Passing true allows the engine's non-public parameterless constructor.
        object moteur = Activator.CreateInstance(moteurType, true);

        object chaudiere = moteurType.GetMethod("Create_Generateur_Combustion", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(moteur, new object[] { data });

        // P_Qp_g comes back boxed as object and is unboxed to double before it is compared with
        // 0.5.
        Assert.Equal(0.5, (double)chaudiere.GetType().GetProperty("P_Qp_g").GetValue(chaudiere));
    }
}
