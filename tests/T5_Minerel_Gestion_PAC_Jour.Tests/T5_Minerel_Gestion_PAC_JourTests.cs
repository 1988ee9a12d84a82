using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Interfaces_Extension.Enums.RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Minerel_Gestion_PAC_Jour.Tests
{
    public class T5_Minerel_Gestion_PAC_JourTests
    {
        const string Xml =
            "<T5_Minerel_Gestion_PAC_Jour><Index>9</Index><Name>PAC de jour</Name><Type_gestion_th_appoint>1</Type_gestion_th_appoint></T5_Minerel_Gestion_PAC_Jour>";

        readonly Dictionary<Enum, object> heure = new Dictionary<Enum, object>();

        IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension Moteur()
        {
            NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon data = (NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon)PluginHost.Read("ObtientTypeDataGestionRegulationThermostat", Xml);
            IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension moteur = PluginHost.Moteur<IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, heure);
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_daytime_heat_pump_management()
        {
            NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon data = (NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon)PluginHost.Read("ObtientTypeDataGestionRegulationThermostat", Xml);

            Assert.Equal("T5_Minerel_Gestion_PAC_Jour.T5_Minerel_Gestion_PAC_Jour_Data", data.GetType().FullName);
            Assert.Equal(RT_Gestion_Thermostat_Ballon_Extension.Chauffage_De_Nuit, data.Type_gestion_th_appoint);
            // The base is managed by the extension itself.
            Assert.Equal(RT_Gestion_Thermostat_Ballon_Extension.Autre, data.Type_gestion_th_base);
        }

        [Fact]
        public void Heat_pump_may_heat_from_10_to_19_h_only()
        {
            IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension moteur = Moteur();

            List<int> autorisees = new List<int>();
            for (int h = 0; h < 24; h++)
            {
                heure[RT_Types_SortiesCalendrier.Heure_Legal] = h;
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                if (moteur.Calcul_de_f_p() == 1) autorisees.Add(h);
            }

            Assert.Equal(Enumerable.Range(10, 9), autorisees);
        }

        [Fact]
        public void Base_zone_is_heated_only_below_its_setpoint_raised_by_its_losses()
        {
            IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension moteur = Moteur();
            double[] v = { 0, 0.05, 0.05, 0.05, 0.05 }, pertes = { 0, 11.63, 11.63, 11.63, 11.63 };

            // Regulation zone 3 well below 55 - 5 °C, no draw-off: zone 2 at 54.9 °C is under
            // 55 + 11.63 / (0.05 × 1163) = 55.2 °C, so the base heats it.
            double[] froid = { 0, 45, 45, 45, 45 };
            Assert.True(moteur.Zone_Recoit_Chaleur(2, true, 55.0, 1163.0, 0.0, 3, 5.0, new double[] { 0, 45, 54.9, 45, 45 }, froid, v, pertes));
            // Zone 2 already at 56 °C is above 55.2 °C: no base heat even though the regulation zone is cold.
            Assert.False(moteur.Zone_Recoit_Chaleur(2, true, 55.0, 1163.0, 0.0, 3, 5.0, new double[] { 0, 45, 56, 45, 45 }, froid, v, pertes));
            // Tank at setpoint, no draw-off, stable since two hours: nothing to heat.
            Assert.False(moteur.Zone_Recoit_Chaleur(2, false, 55.0, 1163.0, 0.0, 2, 5.0, new double[] { 0, 55, 55, 55, 55 }, new double[] { 0, 55, 55, 55, 55 }, v, pertes));
        }

        [Fact]
        public void Run_of_the_example_lets_the_tanks_base_heat_nine_hours_a_day_at_most()
        {
            // The example's 200 l tank has the digital boiler as its base, managed by this
            // thermostat (10 h to 19 h), and a permanent electric back-up: the base gives heat in
            // at most 9 × 365 hours of the year (without the thermostat: about 8340), the
            // back-up covers the rest.
            XElement sortie = PluginHost.Calcule("Titre_V/T5_Minerel_Gestion_PAC_Jour.xml").Root;
            XElement chaudiere = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == "Chaudière numérique");
            double heures = chaudiere.Elements().Where(e => e.Name.LocalName.StartsWith("Nbhcharge_") && e.Name.LocalName.EndsWith("_ECS")
                && e.Name.LocalName != "Nbhcharge_0_ECS" && e.Name.LocalName != "Nbhcharge_HF_ECS").Sum(e => (double)e);

            Assert.InRange(heures, 1.0, 3285.0);
            Assert.True((double)sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == "Résistance d'appoint").Element("Q_fou_3_postes") > 0.0);
        }
    }
}
