/*
 * Tests for the Selbevo solar-loop plugin. The project element in Xml is read into a data object
 * and then built into an engine through PluginHost. The hour test raises Init_OnNewHour before it
 * sets Isr_star and calls Run_Ecs. It then calls Run_Ch on the same engine, so that call starts
 * from the Pmax that Run_Ecs left. The last test compares the annual hot-water consumption of two
 * whole-project runs.
 */
using System;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_BralaVio_Boucle_Solaire_Selbevo.Tests
{
    public class T5_BralaVio_Boucle_Solaire_SelbevoTests
    {
        /// <summary>
        /// The collectors face 0° with a 30° tilt; the read test expects Beta back as 30.0.
        /// </summary>
        const string Xml =
            "<T5_BralaVio_Boucle_Solaire_Selbevo><Index>2</Index><Name>Selbevo solaire</Name><Alpha>0</Alpha><Beta>30</Beta></T5_BralaVio_Boucle_Solaire_Selbevo>";

        /// <summary>
        /// Steps run in a fixed order: read the data, build the engine from it, assign the same
        /// object as Data, then Initialise.
        /// </summary>
        static IMoteur_Generateur_Extension Moteur()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_Selbevo_solar_loop_data()
        {
            IRT_Data_Boucle_Solaire data = (IRT_Data_Boucle_Solaire)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);

            Assert.Equal("T5_BralaVio_Boucle_Solaire_Selbevo.T5_BralaVio_Boucle_Solaire_Selbevo_Data", data.GetType().FullName);
            Assert.Equal(30.0, data.Beta);
        }

        [Fact]
        public void Run_Ecs_gives_the_irradiance_as_Pmax_and_Run_Ch_clears_it()
        {
            IMoteur_Generateur_Extension moteur = Moteur();

            // The hour is started with a null sender and empty arguments before the irradiance is
            // set, so 640 must still be there when Run_Ecs runs.
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            ((IMoteur_Boucle_Solaire)moteur).Isr_star = 640.0;
            // The loop gives no heat itself, so Run_Ecs returns 0 for a 2500 demand at 45 °C. The
            // 640 irradiance only comes back out as Pmax.
            Assert.Equal(0.0, ((IMoteur_Service_ECS)moteur).Run_Ecs(2500.0, 45.0, 1.0));
            Assert.Equal(640.0, moteur.Pmax);

            // Run_Ch on the same engine also returns 0 but drops Pmax to 0. The irradiance is
            // passed on only for hot water.
            Assert.Equal(0.0, ((IMoteur_Service_Chauffage)moteur).Run_Ch(2500.0, 45.0, 1.0));
            Assert.Equal(0.0, moteur.Pmax);
        }

        [Fact]
        public void RunRT2012_run_with_the_collectors_facing_north_costs_the_heat_pump_more_than_facing_south()
        {
            // The same Selbevo house, its solar loop on the north roof slope here and on the south
            // one in the storage part's example: the loop hands on the irradiance of its own plane.
            double nord = (double)PluginHost.Calcule("Titre_V/T5_BralaVio_Boucle_Solaire_Selbevo.xml").Descendants("Sortie_Batiment_C").First().Element("O_Cef_ecs_annuel");
            double sud = (double)PluginHost.Calcule("Titre_V/T5_BralaVio_Selbevo.xml").Descendants("Sortie_Batiment_C").First().Element("O_Cef_ecs_annuel");

            // Requiring sud > 0 keeps two zero results from passing, and the message shows both
            // values.
            Assert.True(sud > 0.0 && nord > sud, nord + " > " + sud);
        }
    }
}
