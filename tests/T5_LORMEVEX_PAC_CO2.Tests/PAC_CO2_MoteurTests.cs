/*
 * Drives the CO2 heat pump generator plugin through the test host. Each engine test reads the
 * project XML into data and builds the engine from it. It then hands the engine a clock
 * dictionary, attaches an upstream air source and calls Initialise, and after that steps hours
 * with Init_OnNewHour and Run_Ecs. Tests change the hour and water temperature by writing into
 * that same dictionary after it has been handed over, before each Init_OnNewHour. The checks cover
 * load rate, leftover need, consumption and nominal power at the pivot, decimal-comma parsing of
 * certified tables, rejection of a non-outdoor-air source, and a full example run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_LORMEVEX_PAC_CO2.Tests
{
    public class PAC_CO2_MoteurTests
    {
        // No certified tables: declared pivot COP 2.5 (taken as min(2.5 × 0.8, 2.2) = 2.0) and
        // 1 kW absorbed at 7 °C air / 15 °C water; default auxiliaries and part load.
        const string Projet =
            "<T5_LORMEVEX_PAC_CO2><Index>3</Index><Name>PAC CO2</Name><Rdim>1</Rdim><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Statut_Donnee>2</Statut_Donnee><Val_Cop>2.5</Val_Cop><Val_Pabs>1</Val_Pabs><Statut_Val_Pivot>1</Statut_Val_Pivot>" +
            "<Statut_Taux>2</Statut_Taux><Fonctionnement_Compresseur>1</Fonctionnement_Compresseur><Statut_Fonct_Part>0</Statut_Fonct_Part>" +
            "<Statut_Fonctionnement_Continu>2</Statut_Fonctionnement_Continu></T5_LORMEVEX_PAC_CO2>";

        /// <summary>The upstream source the engine hands the heat pump (stand-in for the engine's source).</summary>
        class Source : IMoteur_Source_Amont
        {
            /// <summary>
            /// The only member the tests set. The third test shows Init_OnNewHour throwing when
            /// Air_Extrait is put here, while Air_Exterieur is accepted.
            /// </summary>
            public RT_Types_Source_Amont_Air Idamont_Air_Type { get; set; }
            public NORBEMEX_Data_Source_Amont Data { get; set; }
            public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
            public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }
            /// <summary>
            /// Fixed at 1, the same value as Id_Source_Amont in the project XML.
            /// </summary>
            public int Index { get { return 1; } }
            /// <summary>
            /// No delegate for the maximum supplied power is given.
            /// </summary>
            public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get { return null; } }
            public double Theta_Amont_Gnr { get; set; }
            public double Theta_be { get; set; }
            public int Id_Et { get; set; }
            public int Id_DF_SF_Extraction { get; set; }
            public int Id_Fl_Amont { get; set; }
            public RT_Source_Amont_Eau Idamont_Eau_Type { get; set; }
            public double Theta_ET { get; set; }
            public double Pvent_Gaine { get; set; }
            public double Qv_nom_tour { get; set; }
            public double Theta_Es_Tour_Consigne { get; set; }
            public double Pvent_Tour { get; set; }
            public double Ppompes_Tour { get; set; }
            public double B2nd { get; set; }
            /// <summary>
            /// Both run methods do nothing. The tests set the upstream temperature directly through
            /// Theta_amont on the generator instead.
            /// </summary>
            public void Run_Temp_Amont() { }
            public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid) { }
        }

        /// <summary>
        /// Builds a ready engine in this order: read data, create the engine, assign Data, hand
        /// over the clock, attach the source, then Initialise. The clock is returned through the
        /// out parameter so the caller can move the hour and add the water temperature later.
        /// </summary>
        static IMoteur_Generateur_Extension Moteur(RT_Types_Source_Amont_Air air, out Dictionary<Enum, object> horloge)
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            // Read returns object, so this cast throws InvalidCastException if the plugin's data
            // is not a generator data.
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            // The clock starts with only the hour (0) and the month (January). Tests add Teau
            // themselves.
            horloge = new Dictionary<Enum, object> { { RT_Types_SortiesCalendrier.Heure_Legal, 0 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier } };
            PluginHost.Entrees(moteur, horloge);
            ((IMoteur_Generateur_Thermodynamique)moteur).Source_Amont = new Source { Idamont_Air_Type = air };
            moteur.Initialise();
            return moteur;
        }

        [Fact]
        public void Run_Ecs_follows_the_pivot_tables_over_the_hours()
        {
            Dictionary<Enum, object> horloge;
            IMoteur_Generateur_Extension moteur = Moteur(RT_Types_Source_Amont_Air.Air_Exterieur, out horloge);
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            // A water temperature of 15 °C and an upstream temperature of 7 °C are the pivot
            // conditions named above Projet, so the expected values below use the pivot COP of 2.0
            // with no further factor.
            horloge[RT_Types_SortiesClimat.Teau] = 15.0;
            ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont = 7.0;

            // Hour 0: 1000 W asked, 2 kW available at the pivot (1000 W × COP 2.0): half load.
            horloge[RT_Types_SortiesCalendrier.Heure_Legal] = 0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            // A need of 1000 W is under the 2000 W available, so all of it is delivered, the load
            // rate is 1000 / 2000 = 0.5 and nothing is left over.
            Assert.Equal(1000.0, ecs.Run_Ecs(1000.0, 55.0, 1.0), 9);
            Assert.Equal(0.5, moteur.Taux_Charge, 9);
            Assert.Equal(0.0, moteur.Qrest, 9);
            // On/off cycling: 980 W × 0.5 + 20 W auxiliaries + 980 × 0.5 × 0.5 × 0.5 / 26 cycling losses.
            Assert.Equal(490.0 + 20.0 + 980.0 * 0.125 / 26.0, moteur.Q_cons, 9);
            // 1000 W absorbed × COP 2.0.
            Assert.Equal(2000.0, ecs.Pn_Gen_Ecs, 9);

            // Hour 1: 3000 W asked, the pump gives its 2000 W and leaves the rest.
            horloge[RT_Types_SortiesCalendrier.Heure_Legal] = 1;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            // A need of 3000 W exceeds the 2000 W capacity, so 2000 W is delivered, 1000 W is left
            // in Qrest and the load rate saturates at 1.
            Assert.Equal(2000.0, ecs.Run_Ecs(3000.0, 55.0, 1.0), 9);
            Assert.Equal(1000.0, moteur.Qrest, 9);
            Assert.Equal(1.0, moteur.Taux_Charge, 9);
        }

        [Fact]
        public void A_certified_COP_written_with_a_decimal_comma_is_read_as_a_decimal()
        {
            // Certified tables at the 7 °C air / 15 °C water pivot only: 1 kW absorbed, COP "2,5".
            string Z = "0 0 0 0 0;";
            // Switches Statut_Donnee from 2 to 1 and inserts the certified tables right after it.
            // If the search text ever changed, Replace would return Projet unchanged.
            string projet = Projet.Replace("<Statut_Donnee>2</Statut_Donnee>",
                "<Statut_Donnee>1</Statut_Donnee><Theta_Amont>1</Theta_Amont><Theta_Aval>1</Theta_Aval>" +
                "<Pabs>" + Z + Z + "0 0 1 0 0;" + Z + "0 0 0 0 0</Pabs>" +
                "<Performance>" + Z + Z + "0 0 2,5 0 0;" + Z + "0 0 0 0 0</Performance>" +
                "<COR>" + Z + Z + "0 0 1 0 0;" + Z + "0 0 0 0 0</COR>");
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            // Same setup as the Moteur helper, written inline because the project XML differs.
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object> { { RT_Types_SortiesCalendrier.Heure_Legal, 0 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier } };
            PluginHost.Entrees(moteur, horloge);
            ((IMoteur_Generateur_Thermodynamique)moteur).Source_Amont = new Source { Idamont_Air_Type = RT_Types_Source_Amont_Air.Air_Exterieur };
            moteur.Initialise();
            horloge[RT_Types_SortiesClimat.Teau] = 15.0;
            ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont = 7.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            ((IMoteur_Service_ECS)moteur).Run_Ecs(1000.0, 55.0, 1.0);

            // 1000 W × 2.5, not 1000 W × 25.
            Assert.Equal(2500.0, ((IMoteur_Service_ECS)moteur).Pn_Gen_Ecs, 9);
        }

        [Fact]
        public void Init_OnNewHour_refuses_a_source_other_than_outdoor_air()
        {
            Dictionary<Enum, object> horloge;
            IMoteur_Generateur_Extension moteur = Moteur(RT_Types_Source_Amont_Air.Air_Extrait, out horloge);

            // Assert.Throws requires the exact type Exception, so a derived exception type would
            // fail this test.
            Exception error = Assert.Throws<Exception>(() => moteur.Init_OnNewHour(this, EventArgs.Empty));

            Assert.Contains("Type de source amont non valide", error.Message);
        }

        [Fact]
        public void Run_of_the_example_meets_the_hot_water_need_for_less_electricity()
        {
            // The heat pump is the base source of the house's 200 L tank. The engine writes
            // nothing into the Sortie_Generateur of a generator of function PAC, so the building's
            // results show it: the hot-water electricity lies under the need, and above the need divided
            // by its best COP (pivot 2.5 × 0.8 = 2.0, times the largest corrections of its tables:
            // 1.5 for warm air, 1.26 for cold water).
            XElement batiment = PluginHost.Calcule("Titre_V/T5_LORMEVEX_PAC_CO2.xml").Root.Descendants("Sortie_Batiment_C").Single();
            // Both annual values are multiplied by the same positive O_Shon_RT, so the bounds
            // compare building totals.
            double besoin = (double)batiment.Element("O_B_Ecs_annuel") * (double)batiment.Element("O_Shon_RT");
            double electricite = (double)batiment.Element("O_Cef_ecs_annuel") * (double)batiment.Element("O_Shon_RT");

            Assert.True(besoin > 0.0);
            // The lower bound is besoin / 3.78, from 2.0 × 1.5 × 1.26. InRange includes both ends.
            Assert.InRange(electricite, besoin / (2.0 * 1.5 * 1.26), besoin);
        }
    }
}
