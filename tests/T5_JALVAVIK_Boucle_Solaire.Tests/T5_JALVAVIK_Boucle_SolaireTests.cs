/*
 * Checks the solar-loop plug-in on three levels. Its project element must parse into the plug-in's
 * own data type with both angles read. Its engine must pass each hour's collector irradiance on as
 * Pmax while delivering no heat itself. Two full example runs must give higher yearly hot-water
 * electricity with the north-facing loop than with the south-facing one.
 */
using System;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_JALVAVIK_Boucle_Solaire.Tests
{
    public class T5_JALVAVIK_Boucle_SolaireTests
    {
        // Collectors facing south-west, tilted 45°.
        const string Xml =
            "<T5_JALVAVIK_Boucle_Solaire><Index>4</Index><Name>Capteurs</Name><Alpha>45</Alpha><Beta>45</Beta></T5_JALVAVIK_Boucle_Solaire>";

        [Fact]
        public void Project_element_reads_as_the_solar_loop_data()
        {
            // The loop is read through the same reader key as tank sources, so this cast to the
            // solar-loop data interface is what shows the element was read as a loop.
            IRT_Data_Boucle_Solaire data = (IRT_Data_Boucle_Solaire)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);

            Assert.Equal("T5_JALVAVIK_Boucle_Solaire.Jalvavik_Boucle_Solaire_Data", data.GetType().FullName);
            Assert.Equal(45.0, data.Alpha);
            Assert.Equal(45.0, data.Beta);
        }

        [Fact]
        public void Run_Ecs_hands_the_collector_irradiance_on_as_Pmax_and_delivers_nothing()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();

            // Zero irradiance is included so that Pmax is shown to follow Isr_star even without
            // sun. In every case a 3000 Wh request still yields 0 and leaves nothing in Qrest.
            foreach (double irradiance in new[] { 0.0, 350.0, 820.0 })
            {
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                ((IMoteur_Boucle_Solaire)moteur).Isr_star = irradiance;
                Assert.Equal(0.0, ((IMoteur_Service_ECS)moteur).Run_Ecs(3000.0, 50.0, 1.0));
                Assert.Equal(irradiance, moteur.Pmax);
                Assert.Equal(0.0, moteur.Qrest);
            }
        }

        [Fact]
        public void RunRT2012_run_with_the_collectors_facing_north_costs_the_heat_pump_more_than_facing_south()
        {
            // The same Jalvaviksystem house, its solar loop on the north roof slope here and on the
            // south one in the storage part's example: the loop hands on the irradiance of its own
            // plane, so less sun reaches the heat pump's source.
            double nord = (double)PluginHost.Calcule("Titre_V/T5_JALVAVIK_Boucle_Solaire.xml").Descendants("Sortie_Batiment_C").First().Element("O_Cef_ecs_annuel");
            double sud = (double)PluginHost.Calcule("Titre_V/T5_JALVAVIK_Jalvaviksystem_Geopacsystem.xml").Descendants("Sortie_Batiment_C").First().Element("O_Cef_ecs_annuel");

            // Requiring sud above zero keeps the comparison from passing when both runs report no
            // hot-water electricity at all.
            Assert.True(sud > 0.0 && nord > sud, nord + " > " + sud);
        }
    }
}
