/*
 * Checks that the hourly post-processing counts a wood-pellet boiler's consumption in a building
 * only through the generation the boiler belongs to. It sets the scheduler to hour 0 and builds
 * one building of 1 m² and two generations, each with one heating group at ratio 1. It adds a
 * boiler tied to generation 1 with 1000 Wh of wood heating, and a map sending both groups to that
 * building. These are put into the post-processor's private fields, and one hourly pass runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class PostPro_RT_GenTests
{
    private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    // One building of 1 m² served by two generations, each through its own heating group. A wood
    // pellet boiler of the first generation burns 1000 Wh in the first hour; the building gets
    // 1000 Wh / 1 m² / 1000 = 1, not once more with the second generation's ratio.
    [Fact]
    public void A_wood_boiler_is_counted_in_a_building_only_with_its_own_generation()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        var cadenceur = new COMETH_CadenceurDuProjetCourant(0, 24) { Index = Thread.CurrentThread.ManagedThreadId };
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeCadenceur").GetMethod("AddCadenceur").Invoke(null, new object[] { cadenceur });
        // Hour 0 is set before the scheduler data is filled; 0 is also the index at which the
        // ratios and the consumption are written below.
        cadenceur.T_Simul.GetType().GetProperty("Valeur").SetValue(cadenceur.T_Simul, 0);
        typeof(COMETH_CadenceurDuProjetCourant).GetMethod("Fill_Data_Cadenceur", Any).Invoke(cadenceur, null);

        var batiment = new RT_Data_Sortie_Batiment_C { Index = 1, O_SREF = 1 };
        Type genType = re2020.GetType("RE2020.Core.COMETH_Data_Sortie_Gestion_Regulation_Generation");
        // The list is built as List of the runtime generation type so it can be stored in the
        // post-processor's field.
        IList generations = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(genType));
        // Generation g gets heating group 10 + g, that is 11 and 12, with a need ratio of 1.0 at
        // hour 0.
        for (int g = 1; g <= 2; g++)
        {
            object generation = Activator.CreateInstance(genType);
            genType.GetProperty("Index").SetValue(generation, g);
            ((List<int>)genType.GetProperty("O_List_Gr_Ch").GetValue(generation)).Add(10 + g);
            ((Dictionary<int, double>[])genType.GetProperty("O_Rat_Bes_Gr_Ch").GetValue(generation))[0][10 + g] = 1.0;
            generations.Add(generation);
        }

        var chaudiere = new RT_Data_Sortie_Generateur();
        Type rtGenType = typeof(RT_Data_Sortie_Generateur);
        // IdGeneration 1 ties the boiler to the first generation only.
        rtGenType.GetField("IdGeneration", Any).SetValue(chaudiere, 1);
        rtGenType.GetField("TypeCombustibleBois", Any).SetValue(chaudiere, RT_TypesCombustiblesBois.BoisGranules);
        ((Dictionary<int, double>)rtGenType.GetProperty("O_Cef_ch_bat", Any).GetValue(chaudiere)).Add(1, 0);
        ((Dictionary<int, double>)rtGenType.GetProperty("O_Cep_ch_bat", Any).GetValue(chaudiere)).Add(1, 0);
        Type sortieGenType = re2020.GetType("RE2020.Core.COMETH_Data_Sortie_Generateur");
        object sortieGen = Activator.CreateInstance(sortieGenType);
        // The two-key indexer of hour 0's consumption entry is set to 1000 Wh for heating on wood.
        object cef = ((Array)sortieGenType.GetProperty("O_Q_Cef").GetValue(sortieGen)).GetValue(0);
        cef.GetType().GetProperty("Item", new[] { typeof(E_Fonction_Generateur), typeof(E_Id_En_Gen) })
            .SetValue(cef, 1000.0, new object[] { E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois });
        IList sortieGens = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(sortieGenType));
        sortieGens.Add(sortieGen);

        Type postProType = re2020.GetType("RE2020.Services.PostProcessing.PostPro_RT_Gen");
        object postPro = Activator.CreateInstance(postProType);
        postProType.GetField("m_RT_Data_Sortie_Batiment_C_Collection", Any).SetValue(postPro, new List<RT_Data_Sortie_Batiment_C> { batiment });
        postProType.GetField("m_Data_Gestion_Regulation_Generation_Sortie_Collection", Any).SetValue(postPro, generations);
        postProType.GetField("m_RT_Data_Sortie_Generateur_Collection", Any).SetValue(postPro, new List<RT_Data_Sortie_Generateur> { chaudiere });
        postProType.GetField("m_Data_Generateur_Sortie_Collection", Any).SetValue(postPro, sortieGens);
        // Both groups lead to building 1, so the group map alone would let the boiler be counted
        // once per generation, 2 instead of 1.
        postProType.GetField("m_Dico_Gr_Bat", Any).SetValue(postPro, new Dictionary<int, int> { { 11, 1 }, { 12, 1 } });
        // These two fields get empty instances of their own declared types.
        foreach (string vide in new[] { "m_Data_Sortie_Boucle_Solaire_Collection", "m_Data_PCAD_Collection" })
        {
            FieldInfo champ = postProType.GetField(vide, Any);
            champ.SetValue(postPro, Activator.CreateInstance(champ.FieldType));
        }

        postProType.GetMethod("Post_Traitement_Horaire", Any).Invoke(postPro, new object[] { null, EventArgs.Empty });

        // 1000 Wh × ratio 1 / 1 m² / 1000 = 1; adding the second generation's ratio as well would
        // give 2.
        Assert.Equal(1.0, batiment.O_Cef_boisgranchaud_imp_ch_annuel, 9);
    }
}
