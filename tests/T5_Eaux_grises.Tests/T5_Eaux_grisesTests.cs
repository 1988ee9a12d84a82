/*
 * Tests for the grey-water plug-in, at three levels. The first two read single project elements
 * through the host's own lookup and check which data class each becomes and how its ECS_EG matrix
 * parses. The middle test drives one source engine for one hour with a stub heat pump attached: it
 * sets Data, binds the calendar and climate inputs, connects the generators, calls Initialise,
 * then Init_OnNewHour and Run_Temp_Amont, and finally Termine. The last two run RunRT2012 on the
 * example project, or on a copy of it, and compare the yearly heat the generators deliver.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Eaux_grises.Tests
{
    public class T5_Eaux_grisesTests
    {
        /// <summary>The grey-water heat pump drawing on the tank (stand-in for the engine's generator).</summary>
        class Pac : IMoteur_Generateur_Thermodynamique
        {
            public NORBEMEX_Data_Generateur Data { get; set; }
            public double Theta_amb { get; set; }
            public double Qrest { get; set; }
            public double Phi_vc { get; set; }
            public double Qprelec { get; set; }
            public double Waux_Pro { get; set; }
            public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }
            public double Pmax { get; set; }
            public double Q_cons { get; set; }
            public double Taux_Charge { get; set; }
            public double Q_fou { get; set; }
            public IMoteur_Source_Amont Source_Amont { get; set; }
            public double Theta_amont { get; set; }
            public double Waux_Am { get; set; }
            public double Phi_Rejet { get; set; }
        }

        [Fact]
        public void Project_elements_read_as_the_four_grey_water_data_classes()
        {
            // Each element name is resolved by a different ExtensionsManager lookup (ballon
            // source, production-storage, upstream source). An element name that no lookup knows
            // makes Read throw rather than return null.
            object generateur = PluginHost.Read("ObtientTypeDataSourceBallon",
                "<T5_Generateur_Thermodynamique_Elec_Eaux_grises><Index>1</Index></T5_Generateur_Thermodynamique_Elec_Eaux_grises>");
            object ballon = PluginHost.Read("ObtientTypeDataProductionStockage",
                "<T5_BELDAVIO_PACF7_Ballon_stockage><Index>2</Index></T5_BELDAVIO_PACF7_Ballon_stockage>");
            object source = PluginHost.Read("ObtientTypeDataSourceAmont",
                "<T5_BELDAVIO_PACF7_Source_Amont><Index>3</Index></T5_BELDAVIO_PACF7_Source_Amont>");
            object ers = PluginHost.Read("ObtientTypeDataSourceAmont",
                "<T5_SELRAREL_ERS_Source_Amont><Index>4</Index></T5_SELRAREL_ERS_Source_Amont>");

            Assert.Equal("T5_Eaux_grises.T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data", generateur.GetType().FullName);
            Assert.Equal("T5_Eaux_grises.T5_BELDAVIO_PACF7_Ballon_stockage_Data", ballon.GetType().FullName);
            Assert.Equal("T5_Eaux_grises.T5_BELDAVIO_PACF7_Source_Amont_Data", source.GetType().FullName);
            Assert.Equal("T5_Eaux_grises.T5_SELRAREL_ERS_Data", ers.GetType().FullName);
            // Reading Index back through the IRT_Data_Source_Amont contract shows that the
            // element's Index value reached the data object.
            Assert.Equal(4, ((IRT_Data_Source_Amont)ers).Index);
            // The heat pump engine is found under its generator contract and serves DHW.
            Assert.IsAssignableFrom<IMoteur_Service_ECS>(PluginHost.Moteur<IMoteur_Generateur_Extension>(generateur));
        }

        [Fact]
        public void Two_emitters_of_a_group_keep_all_their_columns_through_the_matrix()
        {
            // Usage, surface, then nine columns per emitter: Rat_em_e, nu, id_corr, mixer,
            // thermostatic mixer, timer, appliance, corr_util and Is_LL_LV.
            object ers = PluginHost.Read("ObtientTypeDataSourceAmont",
                "<T5_SELRAREL_ERS_Source_Amont><Index>4</Index><ECS_EG>2 110,4 1 3 1 0,2 0,3 0,5 1 1 1 0,5 2 0 0,1 0,2 0,7 2 0,9 0</ECS_EG></T5_SELRAREL_ERS_Source_Amont>");

            // Read by reflection because the test does not reference the data class's type.
            double[,] ecs_eg = (double[,])ers.GetType().GetProperty("ECS_EG").GetValue(ers);

            // One row of 20 values: usage 2 and surface 110.4, then 9 columns for each of the 2
            // emitters (2 + 2 × 9 = 20). Decimal commas in the text such as "110,4" come back as
            // 110.4.
            Assert.Equal(new double[,] { { 2, 110.4, 1, 3, 1, 0.2, 0.3, 0.5, 1, 1, 1, 0.5, 2, 0, 0.1, 0.2, 0.7, 2, 0.9, 0 } }, ecs_eg);
        }

        [Fact]
        public void Tank_temperature_sets_the_heat_pump_inlet_through_the_exchanger()
        {
            // A 1000 l recovery tank, default losses, fed by no group (no grey water this hour).
            object data = PluginHost.Read("ObtientTypeDataSourceAmont",
                "<T5_BELDAVIO_PACF7_Source_Amont><Index>3</Index><V_tot_GW>1000</V_tot_GW><Statut_donnee_UA_s_GW>1</Statut_donnee_UA_s_GW></T5_BELDAVIO_PACF7_Source_Amont>");
            // The setup follows this order: the engine is created from the data's type, given the
            // data, has its inputs bound, and gets its connected pump before Initialise is called.
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            PluginHost.Entrees(source, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.IMOIS, default(RT_Mois) }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.Jour_Mois, 0 }, { RT_Types_SortiesCalendrier.Jour_annee, 0 },
                { RT_Types_SortiesClimat.Teau, 0.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 },
            });
            // The list is filled before Initialise so that the engine knows its pump when it
            // initialises.
            source.Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            Pac pac = new Pac();
            source.Generateurs_Thermodynamiques_connectes.Add(pac);
            source.Initialise();
            // Termine runs in finally so that the engine is ended even when an assertion fails.
            try
            {
                source.Init_OnNewHour(this, EventArgs.Empty);
                source.Run_Temp_Amont();

                // The tank starts at 32 °C; the exchanger's hot side is (32 + 10) / 5 and the pump
                // sees the mean of the tank and that.
                Assert.Equal(32.0, source.Theta_Amont_Gnr, 9);
                // Worked through: the hot side is (32 + 10) / 5 = 8.4, and the pump sees (32 +
                // 8.4) / 2 = 20.2 °C.
                Assert.Equal((32.0 + (32.0 + 10) / 5) / 2, pac.Theta_amont, 9);
            }
            finally
            {
                source.Termine(this, EventArgs.Empty);
            }
        }

        [Fact]
        public void RunRT2012_heats_the_example_hot_water_with_the_grey_water_heat_pump_in_its_tank()
        {
            XElement sortie = PluginHost.Calcule("Titre_V/T5_Eaux_grises.xml").Root;
            // Generators are picked by their Index in the example's output: 2 is the heat pump and
            // 7 the back-up. Single throws unless exactly one matches.
            XElement pac = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Index") == "2");
            XElement appoint = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Index") == "7");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            // The heat pump (tank base, on the grey-water recovery tank) delivers most of the DHW;
            // its electricity is the DHW electricity less the electric back-up's (efficiency 1):
            // the ratio lies between 1 and the declared pivot COP 3.5 (used at 80 %).
            double fourni = (double)pac.Element("Q_fou_3_postes");
            // O_Cef_ecs_annuel is given per m², so multiplying it by O_Shon_RT gives the
            // building's kWh, from which the back-up's delivered heat is subtracted.
            double electricite = (double)batiment.Element("O_Cef_ecs_annuel") * (double)batiment.Element("O_Shon_RT") - (double)appoint.Element("Q_fou_3_postes");
            Assert.True(fourni > (double)appoint.Element("Q_fou_3_postes"));
            // A ratio under 1 would mean the pump used more electricity than the heat it gave. A
            // ratio over 3.5 would be above its declared COP.
            Assert.InRange(fourni / electricite, 1.0, 3.5);
        }

        [Fact]
        public void A_house_group_feeds_the_recovery_tank_like_a_collective_one()
        {
            // The example's grey-water group as a house (usage 1): its weekly volume is computed
            // from the living area too, so the heat pump still delivers more than the back-up.
            string dossier = Path.GetDirectoryName(PluginHost.ExtensionsFolder());
            // The GUID in the name keeps concurrent runs from sharing one temporary project file.
            string maison = Path.Combine(Path.GetTempPath(), "T5_Eaux_grises_maison_" + Guid.NewGuid().ToString("N") + ".xml");
            // The only change to the example is the first ECS_EG value, the usage, which goes from
            // 2 to 1. The string replace touches every occurrence of "<ECS_EG>2 ".
            File.WriteAllText(maison, File.ReadAllText(Path.Combine(dossier, "Exemples", "Titre_V", "T5_Eaux_grises.xml")).Replace("<ECS_EG>2 ", "<ECS_EG>1 "));
            try
            {
                XElement sortie = PluginHost.Calcule(maison).Root;
                XElement pac = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Index") == "2");
                XElement appoint = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Index") == "7");
                Assert.True((double)pac.Element("Q_fou_3_postes") > (double)appoint.Element("Q_fou_3_postes"));
            }
            finally
            {
                // The copied project is deleted even when the run or the assertion fails.
                File.Delete(maison);
            }
        }
    }
}
