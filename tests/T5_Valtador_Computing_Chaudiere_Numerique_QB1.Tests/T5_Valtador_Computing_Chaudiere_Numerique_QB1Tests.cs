using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Valtador_Computing_Chaudiere_Numerique_QB1.Tests
{
    public class T5_Valtador_Computing_Chaudiere_Numerique_QB1Tests
    {
        // Two boilers of 3 kW, 30 W auxiliaries; each at full power up to 50 °C, then -300 W/°C × θ + 18000 W up to 60 °C.
        const string Projet =
            "<Data_Source_Ballon_Base_Collection>" +
            "<T5_Valtador_Computing_Chaudiere_Numerique_QB1><Index>5</Index><Name>QB1</Name><Rdim>2</Rdim>" +
            "<Pnom_chaudiere>3</Pnom_chaudiere><Paux_chaudiere>30</Paux_chaudiere><Theta_max_Pmax>50</Theta_max_Pmax>" +
            "<Theta_max>60</Theta_max><Alpha_Pfou>-300</Alpha_Pfou><Beta_Pfou>18000</Beta_Pfou>" +
            "</T5_Valtador_Computing_Chaudiere_Numerique_QB1>" +
            "</Data_Source_Ballon_Base_Collection>";

        /// <summary>The project's DHW tank sources, read by 024's own collection through the ExtensionsManager.</summary>
        static IRT_Data_Source_Ballon_Base Source()
        {
            ExtensionSetup.Path_Extension = PluginHost.ExtensionsFolder();
            using (StringReader reader = new StringReader(Projet))
                return ((Data_Source_Ballon_Base_Collection)new XmlSerializer(typeof(Data_Source_Ballon_Base_Collection)).Deserialize(reader))[0];
        }

        [Fact]
        public void Project_element_reads_as_the_boiler_data()
        {
            IRT_Data_Source_Ballon_Base source = Source();

            Assert.Equal("T5_Valtador_Computing_Chaudiere_Numerique_QB1.T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data", source.GetType().FullName);
            Assert.Equal(5, source.Index);
            Assert.Equal(2, source.Rdim);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.ECS, ((NORBEMEX_Data_Generateur)source).Id_Fou_Gen);
        }

        [Fact]
        public void Power_falls_with_the_downstream_temperature()
        {
            object data = Source();
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, new Dictionary<Enum, object> { { RT_Types_SortiesCalendrier.T_Simul, 0 } });
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;

            // 40 °C: both boilers at 3 kW.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(6000.0, ecs.Run_Ecs(8000.0, 40.0, 1.0), 9);
            Assert.Equal(2000.0, moteur.Qrest, 9);
            Assert.Equal(30.0, moteur.Waux_Pro);
            Assert.Equal(0.0, ecs.Q_Cef_Ecs[moteur.Id_En_Gen]);

            // 55 °C: both boilers at -300 × 55 + 18000 = 1500 W, 3000 W.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(3000.0, ecs.Run_Ecs(4000.0, 55.0, 1.0), 9);
            Assert.Equal(1000.0, moteur.Qrest, 9);

            // 65 °C: above Theta_max nothing is delivered, the auxiliaries still run.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(0.0, ecs.Run_Ecs(1000.0, 65.0, 1.0));
            Assert.Equal(1000.0, moteur.Qrest);
            Assert.Equal(30.0, moteur.Waux_Pro);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_its_auxiliaries_only()
        {
            // A 3 kW boiler (30 W auxiliaries) is the base source of the example house's 200 L tank:
            // it gives the hot water heat, and the DHW electricity is little more than its auxiliaries.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_Valtador_Computing_Chaudiere_Numerique_QB1.xml");
            double chaleur = PluginHost.Chaleur(sortie, "Chaudière numérique QB1");
            double electricite = PluginHost.Batiment(sortie, "O_Cef_ecs_annuel");

            Assert.True(chaleur > 0.0);
            Assert.InRange(electricite, 0.0, 30.0 * 8760.0 / 1000.0);
        }
    }
}
