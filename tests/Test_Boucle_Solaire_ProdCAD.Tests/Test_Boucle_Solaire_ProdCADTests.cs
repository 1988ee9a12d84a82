using System;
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
                moteur.Isr_star = 700.0;
                Assert.Equal(0.0, ((IMoteur_Service_ECS)moteur).Run_Ecs(1500.0, 50.0, 1.0));
                moteur.Termine(null, EventArgs.Empty);
            }
            finally
            {
                Console.SetOut(console);
            }

            Assert.Equal(new[] { "initialisation extension", "initialisation horaire", "run ECS", "terminer" },
                journal.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
            Assert.Equal(0.0, moteur.Pmax);
        }
    }
}
