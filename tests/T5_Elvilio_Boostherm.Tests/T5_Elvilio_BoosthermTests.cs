using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Elvilio_Boostherm.Tests
{
    public class T5_Elvilio_BoosthermTests
    {
        // A 10 kW unit (flow and pump tables of group 01) declaring 10 kW of condensation heat.
        const string Xml =
            "<T5_Elvilio_Boostherm><Index>3</Index><Name>Boostherm</Name><Idpriorite_Ecs>1</Idpriorite_Ecs><Rdim>1</Rdim>" +
            "<P_condensation_constructeur>10000</P_condensation_constructeur><Type_recuperation_Boostherm>2</Type_recuperation_Boostherm>" +
            "</T5_Elvilio_Boostherm>";

        static readonly Dictionary<Enum, object> Heure = new Dictionary<Enum, object>();

        static IMoteur_Generateur_Extension Moteur()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, Heure);
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_Boostherm_data()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);

            Assert.Equal("T5_Elvilio_Boostherm.T5_Elvilio_Boostherm_Data", data.GetType().FullName);
            Assert.Equal(3, data.Index);
            Assert.Equal(10000.0, (double)PluginHost.Lit(data, "P_condensation_constructeur"));
        }

        [Fact]
        public void Run_Ecs_recovers_condensation_heat_during_the_morning_hours()
        {
            IMoteur_Generateur_Extension moteur = Moteur();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;

            Heure[RT_Types_SortiesCalendrier.Heure_Legal] = 8;
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            double fourni = ecs.Run_Ecs(20000.0, 40.0, 1.0);

            // 90 % of 10 kW, flow capped at 9000/23.2 l/h, heating water from 40 to 55 °C:
            // 1.16 × 9000/23.2 × 15 = 6750 W.
            Assert.Equal(6750.0, fourni, 6);
            Assert.Equal(20000.0 - 6750.0, moteur.Qrest, 6);
            // Full pump power of group 01 (27 W) plus 5 W of regulation, booked as electricity.
            Assert.Equal(32.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
        }

        [Fact]
        public void Run_Ecs_gives_nothing_at_midday_and_at_night()
        {
            IMoteur_Generateur_Extension moteur = Moteur();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;

            foreach (int heure in new[] { 13, 14, 22 })
            {
                Heure[RT_Types_SortiesCalendrier.Heure_Legal] = heure;
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                Assert.Equal(0.0, ecs.Run_Ecs(20000.0, 40.0, 1.0));
                Assert.Equal(20000.0, moteur.Qrest, 6);
            }
        }

        [Fact]
        public void Run_Ecs_books_the_capped_pump_power_in_an_hour_without_recovery_after_one_with()
        {
            IMoteur_Generateur_Extension moteur = Moteur();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;

            Heure[RT_Types_SortiesCalendrier.Heure_Legal] = 8;
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            ecs.Run_Ecs(20000.0, 40.0, 1.0);
            Heure[RT_Types_SortiesCalendrier.Heure_Legal] = 22;
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            ecs.Run_Ecs(20000.0, 40.0, 1.0);

            // No flow at night: the capped pump power of group 01 (17 W) plus 5 W of regulation.
            Assert.Equal(22.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
        }

        [Fact]
        public void Run_of_the_example_preheats_the_tank_for_its_pump_power_only()
        {
            // 5 kW of condensation heat in the example's 200 l tank, an electric back-up above
            // it: the recovery unit gives more heat than the back-up, and books only its pump
            // and regulation power (at most 32 W), so all the hot water's electricity over the
            // 132.5 m² stays under half the heat it recovered.
            XElement sortie = PluginHost.Calcule("Titre_V/T5_Elvilio_Boostherm.xml").Root;
            Func<string, double> chaleur = nom => (double)sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == nom).Element("Q_fou_3_postes");
            double recuperee = chaleur("Récupération de chaleur de condensation");
            double ecs = (double)sortie.Descendants("Sortie_Batiment_C").Single().Element("O_Cef_ecs_annuel") * 132.5;

            Assert.True(recuperee > chaleur("Résistance d'appoint"), recuperee + " <= " + chaleur("Résistance d'appoint"));
            Assert.True(ecs < recuperee / 2, ecs + " >= " + recuperee + " / 2");
        }
    }
}
