/*
 * Checks a test inter-group DHW network. It reads the network's XML into data, with fields reached
 * by name through PluginHost.Lit, and checks an example run in which the water heater gets no
 * demand.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Distri_Intergp_ECS.Tests
{
    public class Test_Ouv_Distri_Intergp_ECSTests
    {
        const string Xml =
            "<Test_Ouv_Distri_Intergp_ECS><Index>4</Index><Name>Boucle ECS</Name><Type_Reseau_Intergroupe_ECS>1</Type_Reseau_Intergroupe_ECS>" +
            "<l_vc_prim_bcl_e>30</l_vc_prim_bcl_e><l_hvc_prim_bcl_e>10</l_hvc_prim_bcl_e><u_prim_e>0.3</u_prim_e></Test_Ouv_Distri_Intergp_ECS>";

        [Fact]
        public void Project_element_reads_as_the_test_distribution_data()
        {
            NORBEMEX_Data_Distribution_Intergroupe_ECS data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml);

            Assert.Equal("Test_Ouv_Distri_Intergp_ECS.Test_Ouv_Distri_Intergp_ECS_Data", data.GetType().FullName);
            // A Type_Reseau_Intergroupe_ECS of 1 is read as a loop.
            Assert.Equal(RT_Type_Reseau_ECS.Boucle, PluginHost.Lit(data, "Type_Reseau_Intergroupe_ECS"));
            Assert.Equal(30.0, (double)PluginHost.Lit(data, "l_vc_prim_bcl_e"));
        }

        [Fact]
        public void Run_of_the_example_asks_the_water_heater_for_nothing()
        {
            // The test network hands the generation a Phi_Sys_Prim_Ecs of 0: the house still needs
            // hot water, but its instantaneous water heater never runs and uses no energy.
            XDocument sortie = PluginHost.Calcule("Titre_V/Test_Ouv_Distri_Intergp_ECS.xml");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();
            XElement chauffeEau = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == "Chauffe-eau électrique instantané");

            // The building still has a hot-water need.
            Assert.True((double)batiment.Element("O_B_Ecs_annuel") > 0);
            // There is no hot-water final energy, because the network passes on no demand.
            Assert.Equal(0.0, (double)batiment.Element("O_Cef_ecs_annuel"));
            // The heater is counted in its HF class for all 8760 hours.
            Assert.Equal(8760, (int)chauffeEau.Element("Nbhcharge_HF_ECS"));
        }
    }
}
