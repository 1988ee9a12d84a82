using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Elvilio_IxneRa_Source_am.Tests
{
    public class T5_Elvilio_IxneRa_Source_amTests
    {
        const string Xml =
            "<T5_Elvilio_IxneRa_Source_am><Index>11</Index><Name>Air extrait</Name><Id_SF_Extraction>3</Id_SF_Extraction></T5_Elvilio_IxneRa_Source_am>";

        [Fact]
        public void Project_element_reads_as_an_extract_air_source()
        {
            IRT_Data_Source_Amont data = (IRT_Data_Source_Amont)PluginHost.Read("ObtientTypeDataSourceAmont", Xml);

            Assert.Equal("T5_Elvilio_IxneRa_Source_am.T5_Elvilio_IxneRa_Source_am_Data", data.GetType().FullName);
            Assert.Equal(RT_Type_Fluide.Air, data.Id_Fl_Amont);
            Assert.Equal(3, (int)PluginHost.Lit(data, "Id_SF_Extraction"));
        }

        [Fact]
        public void Each_hour_hands_the_extract_air_of_its_ventilation_to_the_generators()
        {
            NORBEMEX_Data_Source_Amont data = (NORBEMEX_Data_Source_Amont)PluginHost.Read("ObtientTypeDataSourceAmont", Xml);
            IMoteur_Source_Amont_Extension moteur = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            IMoteur_Ventil_Specifique_Repris repris = Faux<IMoteur_Ventil_Specifique_Repris>.Cree(new Dictionary<string, object> { { "W_Int", 0.008 } });
            Dictionary<string, object> vmc = new Dictionary<string, object>
            {
                { "Ventil_Specifique_Repris_Collection", new List<IMoteur_Ventil_Specifique_Repris> { repris } },
            };
            moteur.VMC_DF_SF_Extraction = Faux<IMoteur_Ventilation_Mecanique>.Cree(vmc);

            double[] debits = { 0.40, 0.55 }, temperatures = { 19.5, 21.0 };
            for (int heure = 0; heure < 2; heure++)
            {
                vmc["Qm_Air_Extrait"] = debits[heure];
                vmc["T_air_int_moy"] = temperatures[heure];
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                moteur.Run_Temp_Amont();

                // Passed on through the fields the generator reads back: flow (negated), indoor
                // temperature and humidity.
                Assert.Equal(-debits[heure], moteur.Pvent_Gaine);
                Assert.Equal(temperatures[heure], moteur.Pvent_Tour);
                Assert.Equal(0.008, moteur.Ppompes_Tour);
            }
            Assert.Equal(2, moteur.Id_Fl_Amont);
            Assert.Equal(1000000.0, moteur.Calcul_Puissance_Fournie_Maximale(1.0, 1.0, RT_Types_Fonctionnements_Generateur.Chauffage));
        }
    }
}
