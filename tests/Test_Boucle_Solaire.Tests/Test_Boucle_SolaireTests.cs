/*
 * Checks a sample solar-loop plugin. It reads its XML into data, and its engine writes a line to
 * the console for each host call it receives. The engine test redirects Console.Out to a
 * StringWriter, makes two hourly calls, then restores the console in a finally block so a failure
 * cannot leave the redirect in place for later tests. The last test runs an example project in
 * which this loop feeds a tank.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using System.IO;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Boucle_Solaire.Tests
{
    public class Test_Boucle_SolaireTests
    {
        const string Xml =
            "<Test_Boucle_Solaire><Index>7</Index><Name>Essai</Name><Alpha>180</Alpha><Beta>60</Beta></Test_Boucle_Solaire>";

        [Fact]
        public void Project_element_reads_as_the_sample_solar_loop_data()
        {
            // This key makes the host build the data as a tank source, and it is then read through
            // the solar-loop interface.
            IRT_Data_Boucle_Solaire data = (IRT_Data_Boucle_Solaire)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);

            Assert.Equal("Test_Boucle_Solaire.Test_Boucle_Solaire_Data", data.GetType().FullName);
            Assert.Equal(180.0, data.Alpha);
            Assert.Equal(60.0, data.Beta);
        }

        [Fact]
        public void Engine_logs_each_call_of_the_host_and_delivers_nothing()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            TextWriter console = Console.Out;
            StringWriter journal = new StringWriter();
            Console.SetOut(journal);
            try
            {
                moteur.Initialise();
                // Two hours, so the log should show the hourly pair of lines twice.
                for (int heure = 0; heure < 2; heure++)
                {
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    Assert.Equal(0.0, ((IMoteur_Service_ECS)moteur).Run_Ecs(1500.0, 50.0, 1.0));
                }
                moteur.Termine(null, EventArgs.Empty);
            }
            finally
            {
                Console.SetOut(console);
            }

            // The expected log: one initialisation, two pairs of hourly initialisation and run
            // lines, then the end.
            Assert.Equal(new[] { "initialisation extension", "initialisation horaire", "run ECS", "initialisation horaire", "run ECS", "terminer" },
                journal.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
            Assert.Equal(0.0, moteur.Qrest);
            // The engine reports wood as its energy.
            Assert.Equal(RT_Types_Energies.Bois, moteur.Id_En_Gen);
        }

        [Fact]
        public void RunRT2012_run_of_a_tank_on_the_sample_loop_leaves_the_hot_water_to_the_electric_back_up()
        {
            // The sample loop is the tank's base source and gives it nothing, every hour: it never
            // carries any hot-water load, the back-up heats the tank on electricity.
            XDocument sortie = PluginHost.Calcule("Titre_V/Test_Boucle_Solaire.xml");
            XElement boucle = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == "Boucle solaire d'essai");
            XElement appoint = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == "Résistance d'appoint");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").First();

            // The loop sits in load class 0 in all 8760 hours of the year.
            Assert.Equal(8760, (int)boucle.Element("Nbhcharge_0_ECS"));
            Assert.True((int)appoint.Element("Nbhcharge_0_ECS") < 8760);
            Assert.True((double)batiment.Element("O_Cef_ecs_annuel") > 0.0);
            // All the hot-water final energy is imported electricity, which matches the electric
            // back-up doing the heating.
            Assert.Equal((double)batiment.Element("O_Cef_ecs_annuel"), (double)batiment.Element("O_Cef_elec_imp_ecs_annuel"));
        }
    }
}
