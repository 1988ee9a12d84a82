/*
 * Tests the geocooling exchanger generator plug-in in four ways. It reads the project element and
 * checks cooling from the ground while the source return stays under its limit. It compares the
 * two association modes when the need exceeds the exchanger's capacity, and it runs the example
 * house in full. Projet builds the same exchanger with only Type_Association varying. Moteur reads
 * it, attaches the data, initialises the engine and feeds it an empty input set, so each engine
 * test sets Theta_amont itself before starting the hour.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_BRINETIX_Generateur_Echangeur_Geocooling.Tests
{
    public class T5_BRINETIX_Generateur_Echangeur_GeocoolingTests
    {
        /// <summary>A ground-loop exchanger of 2000 W/K, 3.6 m3/h on both sides, 5 K differences, 100 W pump.</summary>
        static string Projet(int typeAssociation)
        {
            return "<T5_BRINETIX_Gen_Echangeur_Geocooling><Index>4</Index><Name>Geocooling</Name>" +
                "<Type_Association>" + typeAssociation + "</Type_Association><Rdim>1</Rdim><Idpriorite_Fr>1</Idpriorite_Fr>" +
                "<Id_Source_Amont>1</Id_Source_Amont><Delta_Theta_aval>5</Delta_Theta_aval><qv_nom_aval>3.6</qv_nom_aval>" +
                "<Theta_r_source_lim>18</Theta_r_source_lim><Delta_Theta_amont>5</Delta_Theta_amont><UA_geo_nom>2000</UA_geo_nom>" +
                "<qv_nom_amont>3.6</qv_nom_amont><Pcprim_nom>100</Pcprim_nom></T5_BRINETIX_Gen_Echangeur_Geocooling>";
        }

        static IMoteur_Generateur_Extension Moteur(int typeAssociation)
        {
            object data = PluginHost.Read("ObtientTypeDataGenerateurInstantane", Projet(typeAssociation));
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, new Dictionary<Enum, object>());
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_generator_data()
        {
            IData_Generateur_Thermodynamique data = (IData_Generateur_Thermodynamique)PluginHost.Read("ObtientTypeDataGenerateurInstantane", Projet(0));

            Assert.Equal("T5_BRINETIX_Generateur_Echangeur_Geocooling.T5_BRINETIX_Generateur_Echangeur_Geocooling_Data", data.GetType().FullName);
            Assert.Equal(4, data.Index);
            Assert.Equal(1, data.Id_Source_Amont);
            // The generator's function reads as cooling.
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Refroidissement, ((NORBEMEX_Data_Generateur)data).Id_Fou_Gen);
        }

        [Fact]
        public void Cools_from_the_ground_while_the_source_is_cold_enough()
        {
            IMoteur_Generateur_Extension moteur = Moteur(0);
            IMoteur_Service_Refroidissement froid = (IMoteur_Service_Refroidissement)moteur;
            IMoteur_Generateur_Thermodynamique thermo = (IMoteur_Generateur_Thermodynamique)moteur;
            // rhoCe = 1006 / 3600 × 4190 ≈ 1170.8 W per m3/h per K.
            double rhoCe = 1006.0 / 3600.0 * 4190.0;

            // Source at 12 °C (return 9.5 °C, under the 18 °C limit): 3000 W asked, flow brought to the 5 K difference.
            thermo.Theta_amont = 12.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(3000.0, froid.Run_Fr(3000.0, 20.0, 1.0), 9);
            Assert.Equal(0.0, moteur.Qrest, 9);
            Assert.Equal(1, froid.Id_Refroidi);
            Assert.Equal(3000.0, thermo.Phi_Rejet, 9);
            // Flow for 3000 W at 5 K: 3000 / (1170.8 × 5) ≈ 0.512 m3/h, about 14.2 % of the 3.6
            // m3/h nominal, so the 100 W pump draws about 14.2 W.
            Assert.Equal(3000.0 / (rhoCe * 5.0) / 3.6 * 100.0, moteur.Waux_Pro, 9);

            // Source at 25 °C (return 22.5 °C): geocooling stops and leaves the whole need.
            thermo.Theta_amont = 25.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            // 22.5 °C is above the 18 °C limit: nothing is given, the whole 3000 W is left, and
            // there is no pump power.
            Assert.Equal(0.0, froid.Run_Fr(3000.0, 20.0, 1.0));
            Assert.Equal(3000.0, moteur.Qrest);
            Assert.Equal(0, froid.Id_Refroidi);
            Assert.Equal(0.0, moteur.Waux_Pro);
        }

        [Fact]
        public void Alternating_mode_runs_only_when_it_covers_the_whole_need()
        {
            // Type_Association 1 is the alternating mode and 0 the complementary one; both engines
            // face the same 12 °C source and the same hour.
            IMoteur_Generateur_Extension alterne = Moteur(1);
            IMoteur_Generateur_Extension complement = Moteur(0);
            ((IMoteur_Generateur_Thermodynamique)alterne).Theta_amont = 12.0;
            ((IMoteur_Generateur_Thermodynamique)complement).Theta_amont = 12.0;
            alterne.Init_OnNewHour(this, EventArgs.Empty);
            complement.Init_OnNewHour(this, EventArgs.Empty);

            // 30 kW asked: more than the exchanger gives at the nominal flow.
            double fourni = ((IMoteur_Service_Refroidissement)complement).Run_Fr(30000.0, 20.0, 1.0);

            // The complementary engine gives part of the need and leaves the rest; the alternating
            // one gives nothing, since it cannot cover the whole 30 kW.
            Assert.InRange(fourni, 1.0, 29999.0);
            Assert.Equal(30000.0 - fourni, complement.Qrest, 9);
            Assert.Equal(0.0, ((IMoteur_Service_Refroidissement)alterne).Run_Fr(30000.0, 20.0, 1.0));
            Assert.Equal(30000.0, alterne.Qrest);
        }

        [Fact]
        public void Run_of_the_example_cools_the_house_for_its_pumps_only()
        {
            // The exchanger (primary pump 50 W) on ground probes (pump 50 W) is the only cooling
            // generator of the example house: it gives the cooling, and the cooling electricity is
            // at most both pumps over the hours it runs.
            XElement sortie = PluginHost.Calcule("Titre_V/T5_BRINETIX_Generateur_Echangeur_Geocooling.xml").Root;
            XElement echangeur = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == "Echangeur de geocooling");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();
            // Sums the hours over the cooling load classes, leaving out Nbhcharge_0_fr and
            // Nbhcharge_HF_fr, as the hours the exchanger runs.
            double heures = echangeur.Elements().Where(e => e.Name.LocalName.StartsWith("Nbhcharge_") && e.Name.LocalName.EndsWith("_fr")
                && e.Name.LocalName != "Nbhcharge_0_fr" && e.Name.LocalName != "Nbhcharge_HF_fr").Sum(e => (double)e);
            // The per-area annual cooling use times O_Shon_RT gives the house's total.
            double electricite = (double)batiment.Element("O_Cef_fr_annuel") * (double)batiment.Element("O_Shon_RT");

            Assert.True((double)echangeur.Element("Q_fou_3_postes") > 0.0);
            // Upper bound: both 50 W pumps over every counted hour, with /1000 turning W·h into
            // kWh.
            Assert.InRange(electricite, 0.1, (50.0 + 50.0) * heures / 1000.0);
        }
    }
}
