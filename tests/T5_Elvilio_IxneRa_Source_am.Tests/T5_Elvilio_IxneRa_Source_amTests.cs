using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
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
        public void Run_of_the_example_heats_the_house_from_the_extract_air_it_hands_the_loop()
        {
            // The water loop's only recoverer works on the extract air of the VMC that this source
            // hands it each hour (flow, indoor temperature, humidity): the loop delivers far more
            // heat (kWh) than its own store could give over the year (volume 0.2 x 1.163 x 2 K,
            // under 1 Wh an hour).
            XElement boucle = PluginHost.Calcule("Titre_V/T5_Elvilio_IxneRa_Source_am.xml").Descendants("Sortie_Generateur")
                .Single(g => (string)g.Element("Name") == "Boucle d'eau sur l'air extrait");

            Assert.True((double)boucle.Element("Q_fou_3_postes") > 100);
        }
    }
}
