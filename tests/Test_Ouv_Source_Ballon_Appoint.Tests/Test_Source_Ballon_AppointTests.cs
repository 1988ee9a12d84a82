/*
 * Checks the test back-up source of a DHW tank. It reads the plugin's XML into its data class,
 * drives its engine through one DHW request and one heating request, and runs the shipped example
 * to check its load classes. The one engine object is cast to both service interfaces, so both
 * requests in an hour act on the same generator and the same Qrest.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Source_Ballon_Appoint.Tests
{
    public class Test_Source_Ballon_AppointTests
    {
        /// <summary>
        /// Id_Fou_Gen does not appear in this XML; the first test expects it to read as
        /// Chauffage_et_ECS all the same.
        /// </summary>
        const string Xml =
            "<Test_Source_Ballon_Appoint><Index>6</Index><Name>Appoint</Name><Rdim>1</Rdim><Id_Source_Amont>0</Id_Source_Amont><Idpriorite_Ecs>1</Idpriorite_Ecs></Test_Source_Ballon_Appoint>";

        [Fact]
        public void Project_element_reads_as_the_test_backup_source_data()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallonAppoint", Xml);

            Assert.Equal("Test_Ouv_Source_Ballon_Appoint.Test_Source_Ballon_Appoint_Data", data.GetType().FullName);
            Assert.Equal(6, (int)PluginHost.Lit(data, "Index"));
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS, PluginHost.Lit(data, "Id_Fou_Gen"));
        }

        [Fact]
        public void Engine_meets_each_need_up_to_5_kW_and_passes_on_the_rest()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallonAppoint", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            // Both casts are of the same object, so the engine must implement the DHW and heating
            // services together.
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            IMoteur_Service_Chauffage chauffage = (IMoteur_Service_Chauffage)moteur;

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            // 7000 W asked, 5000 W given: 7000 − 5000 leaves 2000 W in Qrest.
            Assert.Equal(5000.0, ecs.Run_Ecs(7000.0, 50.0, 1.0));
            Assert.Equal(2000.0, moteur.Qrest);
            // After the DHW call, a heating request of 3000 W fits under 5000 W and is met in
            // full. Qrest then drops to 0, so each call resets it rather than adding to it.
            Assert.Equal(3000.0, chauffage.Run_Ch(3000.0, 45.0, 1.0));
            Assert.Equal(0.0, moteur.Qrest);

            // Both consumption tables are keyed by the generator's energy type. The final energy
            // equals the heat given, 5000 W and 3000 W, so no efficiency is applied.
            Assert.Equal(5000.0, ecs.Q_Cef_Ecs[moteur.Id_En_Gen]);
            Assert.Equal(3000.0, chauffage.Q_Cef_Ch[moteur.Id_En_Gen]);
        }

        [Fact]
        public void Run_of_the_example_heats_the_tank_at_its_constant_full_load()
        {
            // The test back-up of the DHW tank reports a load rate of 1: it delivers heat, and every
            // hour it is booked falls in the 90-100 % class.
            XElement appoint = PluginHost.Calcule("Titre_V/Test_Ouv_Source_Ballon_Appoint.xml").Descendants("Sortie_Generateur")
                .Single(g => (string)g.Element("Name") == "Appoint d'essai");

            Assert.True((double)appoint.Element("Q_fou_3_postes") > 0);
            Assert.True((int)appoint.Element("Nbhcharge_90_100_ch") > 0);
            // The "0" class is included with the nine partial-load classes; every hour must be
            // booked at full load.
            foreach (string classe in new[] { "0", "0_10", "10_20", "20_30", "30_40", "40_50", "50_60", "60_70", "70_80", "80_90" })
                Assert.Equal(0, (int)appoint.Element("Nbhcharge_" + classe + "_ch"));
        }
    }
}
