using System;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_BralaVio_Boucle_Solaire_Talvevel.Tests
{
    public class T5_BralaVio_Boucle_Solaire_TalvevelTests
    {
        // Collectors facing west (90°), tilted 35°.
        const string Xml =
            "<T5_BralaVio_Boucle_Solaire_Talvevel><Index>1</Index><Name>Talvevel solaire</Name><Alpha>90</Alpha><Beta>35</Beta><Rdim>1</Rdim></T5_BralaVio_Boucle_Solaire_Talvevel>";

        [Fact]
        public void Project_element_reads_as_the_Talvevel_solar_loop_data()
        {
            IRT_Data_Boucle_Solaire data = (IRT_Data_Boucle_Solaire)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);

            Assert.Equal("T5_BralaVio_Boucle_Solaire_Talvevel.T5_BralaVio_Boucle_Solaire_Talvevel_Data", data.GetType().FullName);
            Assert.Equal(90.0, data.Alpha);
        }

        [Fact]
        public void Run_Ecs_carries_orientation_tilt_and_irradiance_to_the_storage_module()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            ((IMoteur_Boucle_Solaire)moteur).Isr_star = 510.0;
            Assert.Equal(0.0, ((IMoteur_Service_ECS)moteur).Run_Ecs(2000.0, 45.0, 1.0));

            // Phi_vc carries Alpha, Taux_Charge carries Beta, Pmax the irradiance (read by 034).
            Assert.Equal(90.0, moteur.Phi_vc);
            Assert.Equal(35.0, moteur.Taux_Charge);
            Assert.Equal(510.0, moteur.Pmax);
        }

        [Fact]
        public void RunRT2012_run_with_the_collectors_facing_north_needs_more_back_up_than_facing_south()
        {
            // The same Talvevel solar tank house, its solar loop on the north roof slope here and
            // on the south one in the tank part's example: the loop hands on the irradiance of its
            // own plane, so the sun heats less of the water and the electric back-up more.
            double nord = (double)PluginHost.Calcule("Titre_V/T5_BralaVio_Boucle_Solaire_Talvevel.xml").Descendants("Sortie_Batiment_C").First().Element("O_Cef_ecs_annuel");
            double sud = (double)PluginHost.Calcule("Titre_V/T5_BralaVio_Production_Stockage_Talvevel.xml").Descendants("Sortie_Batiment_C").First().Element("O_Cef_ecs_annuel");

            Assert.True(sud > 0.0 && nord > sud, nord + " > " + sud);
        }
    }
}
