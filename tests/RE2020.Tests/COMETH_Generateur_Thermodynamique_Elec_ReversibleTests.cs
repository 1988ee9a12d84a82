/*
 * Checks through reflection that a reversible electric heat pump reports as Pmax the 8000 W
 * nominal power of its heating post when that post is recorded as the last one used. The data gets
 * the heating nominal power, continuous compressor mode on both posts and Rdim 1. The generator is
 * built under the current thread's scheduler and given the data again. It is pointed at its own
 * heating post, and the final output step is then run once with 0.
 */
using System;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class COMETH_Generateur_Thermodynamique_Elec_ReversibleTests
{
    /// <summary>
    /// Includes NonPublic so the private last-used-post field and the final output method can be
    /// reached.
    /// </summary>
    private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    // An 8 kW reversible heat pump whose heating post has not delivered yet this hour (full-load
    // power 0): its maximum is still the post's 8 kW.
    [Fact]
    public void The_Maximum_Power_Is_The_Used_Posts_Maximum()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        var cadenceur = new COMETH_CadenceurDuProjetCourant(0, 24) { Index = Thread.CurrentThread.ManagedThreadId };
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeCadenceur").GetMethod("AddCadenceur").Invoke(null, new object[] { cadenceur });
        object data = Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Data_Generateur_Thermodynamique_Elec_Reversible"));
        object chauffage = data.GetType().GetProperty("Generateur_Thermo_Chauffage").GetValue(data);
        object refroidissement = data.GetType().GetProperty("Generateur_Thermo_Refroidissement").GetValue(data);
        chauffage.GetType().GetProperty("Pn_Gen").SetValue(chauffage, 8000.0);
        chauffage.GetType().GetProperty("Fonctionnement_Compresseur").SetValue(chauffage, E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur);
        refroidissement.GetType().GetProperty("Fonctionnement_Compresseur").SetValue(refroidissement, E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur);
        data.GetType().GetProperty("Rdim").SetValue(data, 1);
        Type genType = re2020.GetType("RE2020.Core.Engine.COMETH_Generateur_Thermodynamique_Elec_Reversible");
        object gen = Activator.CreateInstance(genType, data, Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Data_Sortie_Generateur")), 0, 0);
        // Data is assigned again after construction, so the generator holds this exact data
        // object.
        genType.GetProperty("Data").SetValue(gen, data);
        // The post is read from the generator, not from the data, so the field refers to the
        // generator's own heating post object.
        genType.GetField("m_Poste_Utilise_En_Dernier", Any).SetValue(gen, genType.GetProperty("Generateur_Thermo_Chauffage").GetValue(gen));

        // The only argument is 0, so a Pmax of 8000 cannot come from it.
        genType.GetMethod("Calcul_Final_Donnees_Sortie", Any).Invoke(gen, new object[] { 0.0 });

        Assert.Equal(8000.0, (double)genType.GetProperty("Pmax").GetValue(gen));
    }
}
