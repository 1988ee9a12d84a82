using System;
using System.IO;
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
            Assert.Equal(RT_Type_Prim.Reseau_Distribution_Hydraulique, PluginHost.Lit(data, "Type_Prim"));
            Assert.Equal(2, (int)PluginHost.Lit(data, "Id_Gen"));
        }

        [Fact]
        public void Engine_runs_hour_by_hour_with_its_own_regulation_and_no_losses()
        {
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeChaud", Xml);
            IMoteur_Distribution_Intergroupe_Chaud_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_Chaud_Extension>(data);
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
                    moteur.Run();
                }
            }
            finally
            {
                Console.SetOut(console);
            }

            Assert.Equal(new[] { "initialisation extension", "initialisation", "initialisation horaire", "Run", "initialisation horaire", "Run" },
                trace.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
            Assert.NotNull(moteur.Ges_Reg_Primaire_Chaud);
            Assert.Equal(23.0, moteur.Theta_moy);
            Assert.Equal(0.0, moteur.Phi_Pertes_Vc);
            Assert.Equal(0.0, moteur.Waux);
        }
    }
}
