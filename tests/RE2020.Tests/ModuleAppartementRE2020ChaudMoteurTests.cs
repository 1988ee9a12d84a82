/*
 * Tests the heating side of the apartment-module mixed loop with dictionary-backed fakes standing
 * in for its regulations, groups and collections. Heure creates the mixed engine through its
 * non-public constructor, gives it data, mains and outdoor temperatures and hour 0 through Sortie,
 * then fills the heating side's group numbers and collections. It then starts one hour. The test
 * calls Heure with the same two regulations in both orders and compares auxiliary energy and mean
 * temperature. Faux answers each interface call from its dictionary, and Collection turns a list
 * into a collection fake whose Count, indexer and enumerator are backed by the list.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using RE2020;
using RE2020.T5_Elvilio;
using Xunit;

public class ModuleAppartementRE2020ChaudMoteurTests
{
    // A direct mixed loop of one module, not held in temperature, whose module auxiliaries draw
    // 10 W while running, serving two heating groups asked for 10 kW in all: one at 45/35 °C
    // running 0.6 of the hour, the other at 45/25 °C running 0.2, both at 0.5 m3/h; no hot water
    // draw, 10 °C mains and 0 °C outside.
    [Fact]
    public void Two_heating_groups_count_each_group_s_running_time_and_return_whatever_their_order()
    {
        // The keys are property names without the get_ prefix; any property left out answers with
        // its type's default, such as 0.0 for a double.
        IMoteur_Gestion_Regulation_Groupe_Chaud premier = Faux<IMoteur_Gestion_Regulation_Groupe_Chaud>.Cree(new Dictionary<string, object>
        {
            { "Qeff", 0.5 }, { "Theta_Depart_2nd", 45.0 }, { "Theta_Retour_2nd", 35.0 }, { "Mod_pertes", 0.6 },
        });
        IMoteur_Gestion_Regulation_Groupe_Chaud second = Faux<IMoteur_Gestion_Regulation_Groupe_Chaud>.Cree(new Dictionary<string, object>
        {
            { "Qeff", 0.5 }, { "Theta_Depart_2nd", 45.0 }, { "Theta_Retour_2nd", 25.0 }, { "Mod_pertes", 0.2 },
        });

        // Both runs use the same two fakes, and Faux setters write into their dictionaries, so
        // anything the engine sets on a regulation in the first run is still there in the second.
        IMoteur_Distribution_Intergroupe_Chaud_Extension dansCetOrdre = Heure(premier, second);
        IMoteur_Distribution_Intergroupe_Chaud_Extension inverse = Heure(second, premier);

        // The module runs (0.6 + 0.2) / 2 of the hour: 10 W × 0.4 h.
        Assert.Equal(4.0, dansCetOrdre.Waux, 9);
        Assert.Equal(dansCetOrdre.Waux, inverse.Waux, 9);
        Assert.Equal(dansCetOrdre.Theta_moy, inverse.Theta_moy, 9);
    }

    /// <summary>The heating side of the loop after one hour with the groups of these regulations.</summary>
    static IMoteur_Distribution_Intergroupe_Chaud_Extension Heure(params IMoteur_Gestion_Regulation_Groupe_Chaud[] regulations)
    {
        // P_Aux_Fct 10 is the 10 W module auxiliary power that gives the expected 4 Wh.
        ModuleAppartementRE2020MixteData data = new ModuleAppartementRE2020MixteData
        {
            Id_Fonction = E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Chauffage_Direct,
            Is_prod_ECS_CH = E_Production_ECS_Et_CH.Production_ECS_Et_CH,
            Id_Position = E_Position_Module.Dans_Volume_Chauffe,
            Theta_In_Prim_Nom = 75.0, Nb_Mod = 1.0, q_Nom = 1.0, q_Resid = 0.1, R_Module = 1.0,
            Delta_reseau_mixte_maintien_temperature = 5.0, P_Aux_Fct = 10.0,
        };
        // The primary regulation data gets a one-entry collection whose fake has an empty
        // dictionary, so every property it is asked for comes back as its type's default.
        data.Ges_Reg_Primaire_Chaud = Faux<NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud>.Cree(new Dictionary<string, object>
        {
            { "Dist_Second_Chaud_Collection", new List<NORBEMEX_Data_Distribution_Groupe_Chaud> { Faux<NORBEMEX_Data_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object>()) } },
        });
        // Passing true lets Activator use a non-public parameterless constructor of the engine
        // type, which is found by name in the assembly that holds RT_Data_Projet.
        IMoteur_Distribution_Intergroupe_Mixte_Extension moteur = (IMoteur_Distribution_Intergroupe_Mixte_Extension)Activator.CreateInstance(
            typeof(RT_Data_Projet).Assembly.GetType("RE2020.Core.ModuleAppartementRE2020MixteMoteur"), true);
        moteur.Data = data;
        // These three inputs are set by reflection on the concrete type, each as a Sortie holding
        // a fixed value.
        moteur.GetType().GetProperty("Temp_Eau").SetValue(moteur, new Sortie<double>(10.0));
        moteur.GetType().GetProperty("Temp_Ext").SetValue(moteur, new Sortie<double>(0.0));
        moteur.GetType().GetProperty("TempsSimulation").SetValue(moteur, new Sortie<int>(0));

        IMoteur_Distribution_Intergroupe_Chaud_Extension chaud = moteur.Distrib_Intergp_Chaud;
        // The heating side gets the same data object as the engine.
        chaud.Data = data;
        List<int> numeros = new List<int>();
        List<IMoteur_Distribution_Groupe_Chaud> groupes = new List<IMoteur_Distribution_Groupe_Chaud>();
        foreach (IMoteur_Gestion_Regulation_Groupe_Chaud regulation in regulations)
        {
            // Numbers follow argument order, 1 then 2, so in the reversed call the 45/25 group is
            // number 1.
            numeros.Add(numeros.Count + 1);
            groupes.Add(Faux<IMoteur_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object> { { "Gestion_Regulation_Chaud", regulation } }));
        }
        chaud.List_Gr = numeros;
        // 10000 W is the 10 kW asked of the two groups together.
        chaud.Ges_Reg_Primaire_Chaud.Phi_ds_req = 10000.0;
        chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = Collection<IMoteur_Distribution_Groupe_Chaud_Collection, IMoteur_Distribution_Groupe_Chaud>(groupes);
        // The hot-water side gets an empty collection, matching the absence of any hot water draw.
        moteur.Distrib_Intergp_ECS.Dist_Second_ECS_Collection = Collection<IMoteur_Distribution_Groupe_ECS_Collection, IMoteur_Distribution_Groupe_ECS>(new List<IMoteur_Distribution_Groupe_ECS>());

        // The hour is started with a null sender, and the heating side is returned once this call
        // has run.
        chaud.Init_OnNewHour(null, EventArgs.Empty);
        return chaud;
    }

    /// <summary>
    /// Count is fixed when the fake is built, while Item and GetEnumerator read the list on every
    /// call; Item takes the index as its first argument.
    /// </summary>
    static TCollection Collection<TCollection, T>(IList<T> elements)
    {
        return Faux<TCollection>.Cree(new Dictionary<string, object>
        {
            { "Count", elements.Count },
            { "Item", (Func<object[], object>)(arguments => elements[(int)arguments[0]]) },
            { "GetEnumerator", (Func<object[], object>)(arguments => elements.GetEnumerator()) },
        });
    }

    /// <summary>
    /// Holds one value fixed at construction and exposes it through ISortieMoteur.
    /// </summary>
    class Sortie<T> : ISortieMoteur<T>
    {
        public Sortie(T valeur) { Valeur = valeur; }
        public T Valeur { get; private set; }
    }

    /// <summary>
    /// An engine object of interface T: its getters answer from the values given (or the type's
    /// default), its setters write there, its methods do nothing; a Func&lt;object[], object&gt;
    /// value answers with the call's arguments.
    /// </summary>
    class Faux<T> : RealProxy
    {
        /// <summary>
        /// One store for reads and writes, keyed by property name or method name, so overloads of
        /// one method share a single entry.
        /// </summary>
        readonly IDictionary<string, object> valeurs;

        Faux(IDictionary<string, object> valeurs) : base(typeof(T)) { this.valeurs = valeurs; }

        public static T Cree(IDictionary<string, object> valeurs)
        {
            // Callers only see the transparent proxy, and every call on it ends in Invoke below.
            return (T)new Faux<T>(valeurs).GetTransparentProxy();
        }

        public override IMessage Invoke(IMessage message)
        {
            IMethodCallMessage appel = (IMethodCallMessage)message;
            MethodInfo methode = (MethodInfo)appel.MethodBase;
            object valeur = null;
            // A setter stores its single argument and returns null. A getter or other method reads
            // its entry. A missing entry with a non-void value-type return yields a default
            // instance, and a missing reference-type entry yields null.
            if (methode.Name.StartsWith("set_"))
                valeurs[methode.Name.Substring(4)] = appel.InArgs[0];
            else if (!valeurs.TryGetValue(methode.Name.StartsWith("get_") ? methode.Name.Substring(4) : methode.Name, out valeur)
                && methode.ReturnType.IsValueType && methode.ReturnType != typeof(void))
                valeur = Activator.CreateInstance(methode.ReturnType);
            // A stored function is called with the call's arguments: Item asked for index 1
            // returns elements[1], and a getter passes an empty array.
            Func<object[], object> fonction = valeur as Func<object[], object>;
            if (fonction != null) valeur = fonction(appel.InArgs);
            // No out parameters are returned, only the value and the call's own context.
            return new ReturnMessage(valeur, null, 0, appel.LogicalCallContext, appel);
        }
    }
}
