/*
 * Tests the network upstream source plugin. Its project element is read into a data class,
 * PluginHost.Moteur gives the engine for that data, and the engine gets the data and is
 * initialised before generators are connected. Each simulated hour is driven as Init_OnNewHour,
 * then Run_Temp_Amont, which writes the network temperature into the connected generators, then
 * Run_Conso_Aux, which books each pump's share on its heating consumption. The nested Generateur
 * and Pac classes stand in for engine generators and only hold values. The last test runs a whole
 * example project through PluginHost.Calcule and checks its output XML.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace BRAROTO_Source_Amont_Reseau_Tempere.Tests
{
    public class BRAROTO_Source_Amont_Reseau_TempereTests
    {
        /// <summary>
        /// The heating-season temperature comes from Theta_Cons_esc 12 and Delta_theta_Evap_Ch -4,
        /// and the other from Theta_Cons_hesc 18 and Delta_theta_Evap_Ecs 3, as the hour comments
        /// below work out.
        /// </summary>
        const string Projet =
            "<BRAROTO_Source_Amont_Reseau_Tempere><Index>2</Index><Name>Reseau tempere</Name>" +
            "<Theta_Cons_esc>12</Theta_Cons_esc><Theta_Cons_hesc>18</Theta_Cons_hesc>" +
            "<Delta_theta_Evap_Ecs>3</Delta_theta_Evap_Ecs><Delta_theta_Evap_Ch>-4</Delta_theta_Evap_Ch>" +
            "</BRAROTO_Source_Amont_Reseau_Tempere>";

        /// <summary>A generator connected to the network (stand-in for the engine's generator).</summary>
        class Generateur : IMoteur_Generateur_Thermodynamique
        {
            public NORBEMEX_Data_Generateur Data { get; set; }
            public double Theta_amb { get; set; }
            public double Qrest { get; set; }
            public double Phi_vc { get; set; }
            public double Qprelec { get; set; }
            public double Waux_Pro { get; set; }
            /// <summary>
            /// Energy and function are fixed at electricity and heating. Every other member is a
            /// plain property, so values the source writes, such as Theta_amont and Waux_Am, can be
            /// read back by the asserts.
            /// </summary>
            public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage; } }
            public double Pmax { get; set; }
            public double Q_cons { get; set; }
            public double Taux_Charge { get; set; }
            public double Q_fou { get; set; }
            public IMoteur_Source_Amont Source_Amont { get; set; }
            public double Theta_amont { get; set; }
            public double Waux_Am { get; set; }
            public double Phi_Rejet { get; set; }
        }

        /// <summary>A heating heat pump connected to the network.</summary>
        class Pac : Generateur, IMoteur_Service_Chauffage
        {
            public double Pn_Gen_Ch { get; set; }
            /// <summary>
            /// Each pump has its own consumption record, indexed by energy, and the shares the
            /// source books appear in its Electricite entry.
            /// </summary>
            public RT_Consommations_Energies Q_Cef_Ch { get; } = new RT_Consommations_Energies();
            /// <summary>
            /// Run_Ch does nothing and returns 0. Implementing IMoteur_Service_Chauffage is what
            /// sets a Pac apart from a plain Generateur in the third test.
            /// </summary>
            public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo) { return 0.0; }
        }

        [Fact]
        public void Project_element_reads_as_the_source_data()
        {
            // Fluid and water-source kind are not in the element, so the data class must supply
            // Eau and Boucle_Eau on its own.
            IRT_Data_Source_Amont data = (IRT_Data_Source_Amont)PluginHost.Read("ObtientTypeDataSourceAmont", Projet);

            Assert.Equal("BRAROTO_Source_Amont_Reseau_Tempere.BRAROTO_Source_Amont_Reseau_Tempere_Data", data.GetType().FullName);
            Assert.Equal(2, data.Index);
            Assert.Equal("Reseau tempere", data.Name);
            Assert.Equal(RT_Type_Fluide.Eau, data.Id_Fl_Amont);
            Assert.Equal(RT_Source_Amont_Eau.Boucle_Eau, data.Source_Amont_Eau);
        }

        [Fact]
        public void Network_sets_the_upstream_temperature_and_shares_its_auxiliaries()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", Projet);
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            // The engine gets its data and is initialised before any generator is connected or any
            // hour is run, an order every source test here keeps.
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            source.Initialise();
            Pac pac1 = new Pac { Pn_Gen_Ch = 10000, Phi_Rejet = 3000, Taux_Charge = 0.5, Waux_Am = 50 };
            // The pump powers are in the ratio 1:3 while the rejections are 3:1. A split by power
            // would give 1000 and 3000 W instead of the asserted 3000 and 1000 W, so the test
            // tells the two rules apart.
            Pac pac2 = new Pac { Pn_Gen_Ch = 30000, Phi_Rejet = 1000, Taux_Charge = 0.5, Waux_Am = 50 };
            source.Generateurs_Thermodynamiques_connectes.Add(pac1);
            source.Generateurs_Thermodynamiques_connectes.Add(pac2);

            // Hour 0 starts in the heating season: 12 °C + |-4| / 2; the hour ends out of it.
            source.Init_OnNewHour(this, EventArgs.Empty);
            source.Run_Temp_Amont();
            source.Run_Conso_Aux(0, 0, 1, new List<IMoteur_Generateur>());

            Assert.Equal(14.0, source.Theta_Amont_Gnr, 9);
            Assert.Equal(14.0, pac1.Theta_amont, 9);
            Assert.Equal(14.0, pac2.Theta_amont, 9);
            // 4000 W rejected in all, shared 3/4 - 1/4 by each pump's rejection, booked on heating.
            Assert.Equal(3000.0, pac1.Q_Cef_Ch[RT_Types_Energies.Electricite], 9);
            Assert.Equal(1000.0, pac2.Q_Cef_Ch[RT_Types_Energies.Electricite], 9);
            // Waux_Am started at 50 on each pump and is expected to be 0 after Run_Conso_Aux, so
            // the pump keeps no auxiliary figure of its own; only pac1 is checked.
            Assert.Equal(0.0, pac1.Waux_Am);

            // Hour 1, out of the heating season: 18 °C + 3 / 2.
            source.Init_OnNewHour(this, EventArgs.Empty);
            source.Run_Temp_Amont();

            Assert.Equal(19.5, pac2.Theta_amont, 9);
            // The network puts no bound on the pumps' power.
            Assert.Equal(double.PositiveInfinity, source.Calcul_Puissance_Fournie_Maximale(1, 3.0, RT_Types_Fonctionnements_Generateur.Chauffage));
        }

        [Fact]
        public void Generator_offering_neither_heating_nor_hot_water_takes_no_share_in_an_hour_without_rejection()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", Projet);
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            source.Initialise();
            // This pump keeps Phi_Rejet and Taux_Charge at 0, and the extra Generateur is no
            // heating service, so nothing is rejected in the hour. A share taken as rejection over
            // total would be 0/0, and the test expects exactly 0.0, not NaN.
            Pac pac = new Pac { Pn_Gen_Ch = 10000 };
            source.Generateurs_Thermodynamiques_connectes.Add(pac);
            source.Generateurs_Thermodynamiques_connectes.Add(new Generateur());

            source.Init_OnNewHour(this, EventArgs.Empty);
            // Run_Temp_Amont is skipped here; only the consumption step is checked.
            source.Run_Conso_Aux(1, 0, 1, new List<IMoteur_Generateur>());

            Assert.Equal(0.0, pac.Q_Cef_Ch[RT_Types_Energies.Electricite], 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_house_with_the_pump_for_less_electricity_than_its_need()
        {
            // The example house's water/water heat pump (COP 4 at the pivot) draws on the network
            // at 12 °C + |-4| / 2 in the heating season, with a Joule back-up: the pump gives heat
            // and the heating electricity stays under the heating need.
            XElement sortie = PluginHost.Calcule("Titre_V/BRAROTO_Source_Amont_Reseau_Tempere.xml").Root;
            // Single throws unless exactly one generator output has Index 1, and the next line
            // unless exactly one building output exists, so a missing or doubled element fails the
            // test.
            XElement pac = sortie.Descendants("Sortie_Generateur").Single(g => (int)g.Element("Index") == 1);
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            Assert.True((double)pac.Element("Q_fou_3_postes") > 0.0);
            // The building's annual heating electricity must be at least 0.1 and at most 0.1 below
            // the annual heating need; InRange includes both bounds.
            Assert.InRange((double)batiment.Element("O_Cef_ch_annuel"), 0.1, (double)batiment.Element("O_B_Ch_annuel") - 0.1);
        }
    }
}
