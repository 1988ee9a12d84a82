/*
 * Tests the hydro-ejector primary heating network plug-in through the shared plug-in host. The
 * project element must read as the plug-in's data type. The engine's losses and circulator power
 * are checked hour by hour against hand-worked figures. A full run of the example project must
 * charge the network's losses and circulator to the house. Moteur builds each engine the same way,
 * so every engine test starts from a 60 °C supply, a 1000 W demand and a 5 °C outside temperature.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_BELTEREL_hydroejecteur.Tests
{
    public class T5_BELTEREL_hydroejecteurTests
    {
        // 100 m of primary network in the heated volume at 0.2 W/(m.K), 50 m outside at
        // 0.3 W/(m.K), a 100 W circulator at constant differential pressure.
        const string Xml =
            "<T5_BELTEREL_hydroejecteur><Index>12</Index><Name>Hydro-éjecteurs</Name><Id_Gen>1</Id_Gen>" +
            "<Lvc_Prim>100</Lvc_Prim><Lhvc_Prim>50</Lhvc_Prim><Pcirc_Prim_Ch>100</Pcirc_Prim_Ch>" +
            "<Umoyen_Vc_Prim_Ch>0.2</Umoyen_Vc_Prim_Ch><Umoyen_Hvc_Prim_Ch>0.3</Umoyen_Hvc_Prim_Ch><Gest_Circ_Prim_Ch>1</Gest_Circ_Prim_Ch>" +
            "</T5_BELTEREL_hydroejecteur>";

        /// <summary>
        /// The outside temperature fed to every engine; it sets the 60 - 5 difference used for the
        /// losses outside the heated volume.
        /// </summary>
        readonly Dictionary<Enum, object> climat = new Dictionary<Enum, object> { { RT_Types_SortiesClimat.Theta_ext, 5.0 } };

        IMoteur_Distribution_Intergroupe_Chaud_Extension Moteur()
        {
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeChaud", Xml);
            IMoteur_Distribution_Intergroupe_Chaud_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_Chaud_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, climat);
            IMoteur_Gestion_Regulation_Intergroupe_Chaud regulation = moteur.Ges_Reg_Primaire_Chaud;
            regulation.Theta_Depart = 60.0;
            regulation.Mod_pertes = 0.5;
            regulation.Qnom = 4.0;
            regulation.Phi_ds_req = 1000.0;
            // No group networks hang below this one: the secondary collection is a fake built from
            // an empty dictionary.
            regulation.Dist_Second_Chaud_Collection = Faux<IMoteur_Distribution_Groupe_Chaud_Collection>.Cree(new Dictionary<string, object>());
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_hydro_ejector_network()
        {
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeChaud", Xml);

            Assert.Equal("T5_BELTEREL_hydroejecteur.T5_BELTEREL_hydroejecteur_Data", data.GetType().FullName);
            Assert.Equal(100.0, (double)PluginHost.Lit(data, "Lvc_Prim"));
            // Gest_Circ_Prim_Ch 1 in the XML reads as this enum member.
            Assert.Equal("Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante", PluginHost.Lit(data, "Gest_Circ_Prim_Ch").ToString());
        }

        [Fact]
        public void Without_demand_the_network_stays_at_its_supply_temperature_and_loses_heat()
        {
            IMoteur_Distribution_Intergroupe_Chaud_Extension moteur = Moteur();

            // Runs two hours in a row; the assertions read the state after the second.
            for (int heure = 0; heure < 2; heure++)
            {
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                moteur.Run();
            }

            Assert.Equal(60.0, moteur.Theta_moy, 9);
            // 0.5 × 0.2 × 100 × (60 - 20) in the heated volume, 0.5 × 0.3 × 50 × (60 - 5) outside.
            Assert.Equal(400.0, moteur.Phi_Pertes_Vc, 9);
            // Primary load = 1000 W asked + 400 W inside + 412.5 W outside = 1812.5 W; with
            // Delta_Fonc left unset, the circulator uses nothing.
            Assert.Equal(1000.0 + 400.0 + 412.5, moteur.Phi_Sys_Prim, 9);
            Assert.Equal(0.0, moteur.Waux, 9);
        }

        [Fact]
        public void Circulator_power_follows_the_flow_to_the_power_two_thirds()
        {
            IMoteur_Distribution_Intergroupe_Chaud_Extension moteur = Moteur();
            moteur.Ges_Reg_Primaire_Chaud.Delta_Fonc = 1;
            // A residual flow of 2 against the nominal 4 gives the half flow referred to below.
            moteur.Ges_Reg_Primaire_Chaud.Qresid = 2.0;

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            moteur.Run();

            // Half the nominal flow, all of it residual flow at the supply temperature.
            Assert.Equal(60.0, moteur.Theta_moy, 9);
            // 0.5^(2/3) ≈ 0.630, so Waux ≈ 0.5 × 0.630 × 100 ≈ 31.5 W.
            Assert.Equal(0.5 * Math.Pow(0.5, 2.0 / 3.0) * 100.0, moteur.Waux, 9);
        }

        [Fact]
        public void Run_of_the_example_charges_the_networks_losses_and_circulator_to_the_house()
        {
            // The example's group network has neither losses nor circulator and its electric
            // boiler gives exactly the heating need when the hydro-ejector network loses nothing:
            // the 50 m network's losses make the heating use exceed the need, and the distribution
            // auxiliaries are its 60 W circulator (at most 60 W all year over 132.5 m², 4 kWh/m²).
            XElement batiment = PluginHost.Calcule("Titre_V/T5_BELTEREL_hydroejecteur.xml").Descendants("Sortie_Batiment_C").Single();
            // Explicit conversions from XElement to double parse the element text and throw if the
            // element is missing.
            double besoin = (double)batiment.Element("O_B_Ch_annuel"), chauffage = (double)batiment.Element("O_Cef_ch_annuel");
            double circulateur = (double)batiment.Element("O_Cef_aux_distribution_annuel");

            // The message shows both values when the margin of 1 is not met.
            Assert.True(chauffage > besoin + 1.0, chauffage + " <= " + besoin + " + 1");
            Assert.InRange(circulateur, 0.05, 4.0);
        }
    }
}
