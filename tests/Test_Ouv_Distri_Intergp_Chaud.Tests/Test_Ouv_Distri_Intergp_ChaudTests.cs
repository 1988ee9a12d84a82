/*
 * Checks a test inter-group heating network. It reads the network's XML into data, with fields
 * reached by name through PluginHost.Lit, and checks the load classes of the generator in an
 * example run.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Enums;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Distri_Intergp_Chaud.Tests
{
    public class Test_Ouv_Distri_Intergp_ChaudTests
    {
        const string Xml =
            "<Test_Ouv_Distri_Intergp_Chaud><Index>5</Index><Name>Réseau chaud</Name><Type_Prim>1</Type_Prim><Id_Gen>2</Id_Gen></Test_Ouv_Distri_Intergp_Chaud>";

        [Fact]
        public void Project_element_reads_as_the_test_heating_distribution_data()
        {
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeChaud", Xml);

            Assert.Equal("Test_Ouv_Distri_Intergp_Chaud.Test_Ouv_Distri_Intergp_Chaud_Data", data.GetType().FullName);
            // A Type_Prim of 1 is read as the hydraulic distribution network.
            Assert.Equal(RT_Type_Prim.Reseau_Distribution_Hydraulique, PluginHost.Lit(data, "Type_Prim"));
            Assert.Equal(2, (int)PluginHost.Lit(data, "Id_Gen"));
        }

        [Fact]
        public void Run_of_the_example_asks_the_generator_only_the_networks_constant_watt()
        {
            // The test network hands the generation its constant Phi_Sys_Prim (1 W) in place of the
            // groups' need: the 8 kW generator only ever runs at 0-10 % load and uses next to nothing.
            XElement generateur = PluginHost.Calcule("Titre_V/Test_Ouv_Distri_Intergp_Chaud.xml").Descendants("Sortie_Generateur").Single();

            Assert.True((int)generateur.Element("Nbhcharge_0_10_ch") > 0);
            // Every load class other than 0–10 % stays at zero hours, including class 0.
            foreach (string classe in new[] { "0", "10_20", "20_30", "30_40", "40_50", "50_60", "60_70", "70_80", "80_90", "90_100" })
                Assert.Equal(0, (int)generateur.Element("Nbhcharge_" + classe + "_ch"));
        }
    }
}
