using System;
using System.IO;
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
            Assert.Equal(RT_Type_Reseau_ECS.Boucle, PluginHost.Lit(data, "Type_Reseau_Intergroupe_ECS"));
            Assert.Equal(30.0, (double)PluginHost.Lit(data, "l_vc_prim_bcl_e"));
        }

        [Fact]
        public void Engine_follows_the_host_calls_hour_by_hour_with_no_losses()
        {
            NORBEMEX_Data_Distribution_Intergroupe_ECS data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml);
            IMoteur_Distribution_Intergroupe_ECS_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_ECS_Extension>(data);
            TextWriter console = Console.Out;
            StringWriter trace = new StringWriter();
            Console.SetOut(trace);
            try
            {
                moteur.Data = data;
                moteur.Initialise();
                moteur.Init();
                for (int heure = 0; heure < 2; heure++)
                {
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    moteur.Calcul_Theta_moy_prim_e(55.0);
                    moteur.Run();
                }
                moteur.Termine(null, EventArgs.Empty);
            }
            finally
            {
                Console.SetOut(console);
            }

            Assert.Equal(new[] { "initialisation extension", "initialisation", "initialisation horaire", "Calcul_Theta_moy_prim_e", "Run",
                "initialisation horaire", "Calcul_Theta_moy_prim_e", "Run", "terminer" },
                trace.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
            Assert.Equal(0.0, moteur.phi_pertes_vc_prim_e);
            Assert.Equal(0.0, moteur.W_aux_e);
        }
    }
}
