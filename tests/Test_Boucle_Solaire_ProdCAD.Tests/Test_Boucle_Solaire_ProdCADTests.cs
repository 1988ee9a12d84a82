/*
 * Checks the ProdCAD variant of the sample solar loop. It reads the XML through its own data key,
 * captures the engine's console log over a single hour, and checks an example project in which a
 * centralised solar production feeds a tank in the dwelling. The console is restored in a finally
 * block.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using System.IO;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Boucle_Solaire_ProdCAD.Tests
{
    public class Test_Boucle_Solaire_ProdCADTests
    {
        const string Xml =
            "<Test_Boucle_Solaire_ProdCAD><Index>5</Index><Name>Essai ProdCAD</Name><Alpha>0</Alpha><Beta>40</Beta></Test_Boucle_Solaire_ProdCAD>";

        [Fact]
        public void Project_element_reads_as_the_ProdCAD_solar_loop_data()
        {
            // This key is different from the plain solar loop's and selects the ProdCAD data type.
            IRT_Data_Boucle_Solaire data = (IRT_Data_Boucle_Solaire)PluginHost.Read("ObtientTypeDataBoucleSolaireProdCAD", Xml);

            Assert.Equal("Test_Boucle_Solaire_ProdCAD.Test_Boucle_Solaire_ProdCAD_Data", data.GetType().FullName);
            Assert.Equal(40.0, data.Beta);
        }

        [Fact]
        public void Engine_logs_each_call_of_the_host_and_delivers_nothing()
        {
            object data = PluginHost.Read("ObtientTypeDataBoucleSolaireProdCAD", Xml);
            IMoteur_Boucle_Solaire_ProdCAD_Extension moteur = PluginHost.Moteur<IMoteur_Boucle_Solaire_ProdCAD_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            TextWriter console = Console.Out;
            StringWriter journal = new StringWriter();
            Console.SetOut(journal);
            try
            {
                moteur.Initialise();
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                // Isr_star is set between the hourly initialisation and the run, which is the
                // point where the hour's solar input is expected.
                moteur.Isr_star = 700.0;
                Assert.Equal(0.0, ((IMoteur_Service_ECS)moteur).Run_Ecs(1500.0, 50.0, 1.0));
                moteur.Termine(null, EventArgs.Empty);
            }
            finally
            {
                Console.SetOut(console);
            }

            // One hour gives a single pair of hourly lines between the initialisation and the end.
            Assert.Equal(new[] { "initialisation extension", "initialisation horaire", "run ECS", "terminer" },
                journal.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
            // The engine reports no maximum power.
            Assert.Equal(0.0, moteur.Pmax);
        }

        [Fact]
        public void RunRT2012_run_of_a_solar_water_heater_on_the_sample_loop_leaves_the_hot_water_to_the_dwelling_tank_back_up()
        {
            // A centralised solar production with its tank in the dwelling (CESCI): the sample loop
            // is the PCAD's solar loop and gives nothing, so the tank's electric back-up heats all
            // the hot water.
            XDocument sortie = PluginHost.Calcule("Titre_V/Test_Boucle_Solaire_ProdCAD.xml");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").First();

            // The PCAD output holds a single generator, which is the tank assembly.
            Assert.Equal("Assemblage_Ballon_Decentralise_PCAD", (string)sortie.Descendants("Sortie_PCAD").Single().Descendants("Sortie_Generateur").Single().Element("Name"));
            Assert.True((double)batiment.Element("O_Cef_ecs_annuel") > 0.0);
            // The hot-water energy is all imported electricity.
            Assert.Equal((double)batiment.Element("O_Cef_ecs_annuel"), (double)batiment.Element("O_Cef_elec_imp_ecs_annuel"));
        }
    }
}
