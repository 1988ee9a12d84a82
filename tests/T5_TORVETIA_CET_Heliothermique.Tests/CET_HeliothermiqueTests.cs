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

namespace T5_TORVETIA_CET_Heliothermique.Tests
{
    public class CET_HeliothermiqueTests
    {
        // Declared COP 4 at +7/45 °C (kept at 2.5 at most), 1.5 kW absorbed, certified auxiliaries share 2 %.
        const string Projet =
            "<Data_Source_Ballon_Base_Collection>" +
            "<T5_TORVETIA_CET_Heliothermique><Index>7</Index><Name>CET</Name><Id_Source_Amont>0</Id_Source_Amont>" +
            "<Alpha>0</Alpha><Beta>30</Beta><COP_pivot>4</COP_pivot><Pabs_pivot>1.5</Pabs_pivot>" +
            "<Statut_Performances>2</Statut_Performances><Statut_Taux>0</Statut_Taux><Taux>0.02</Taux>" +
            "</T5_TORVETIA_CET_Heliothermique>" +
            "</Data_Source_Ballon_Base_Collection>";

        static IRT_Data_Source_Ballon_Base Source()
        {
            ExtensionSetup.Path_Extension = PluginHost.ExtensionsFolder();
            using (StringReader reader = new StringReader(Projet))
                return ((Data_Source_Ballon_Base_Collection)new XmlSerializer(typeof(Data_Source_Ballon_Base_Collection)).Deserialize(reader))[0];
        }

        [Fact]
        public void Project_element_reads_as_the_water_heater_data()
        {
            IRT_Data_Source_Ballon_Base source = Source();

            Assert.Equal("T5_TORVETIA_CET_Heliothermique.CET_Heliothermique_Data", source.GetType().FullName);
            Assert.Equal(7, source.Index);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.ECS, ((NORBEMEX_Data_Generateur)source).Id_Fou_Gen);
            Assert.Equal(4.0, (double)source.GetType().GetProperty("COP_pivot").GetValue(source, null));
        }

        [Fact]
        public void Heats_water_in_the_month_operating_hours_with_the_declared_cop()
        {
            object data = Source();
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.Heure_Legal, 12 },
                { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Juin },
                { RT_Types_SortiesCalendrier.Jour_Mois, 0 },
                { RT_Types_SortiesCalendrier.Jsem, default(RT_Jour) },
                { RT_Types_SortiesClimat.Theta_ext, 7.0 },
                { RT_Types_SortiesClimat.Temp_Ciel, 0.0 },
                { RT_Types_SortiesClimat.Hs, 30.0 },
            };
            PluginHost.Entrees(moteur, horloge);
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;

            // Noon in June, sun up: the source is at 7 °C, the pivot point; 3750 W available, half asked.
            horloge[RT_Types_SortiesCalendrier.Heure_Legal] = 12;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(1875.0, ecs.Run_Ecs(1875.0, 45.0, 1.0), 9);
            Assert.Equal(7.0, ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont, 9);
            Assert.Equal(0.5, moteur.Taux_Charge, 9);
            double pabs = 3750.0 / 2.5;
            Assert.Equal(pabs * 0.5 + 30.0 + pabs * 0.5 * 0.5 * 0.5 / 26.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 9);

            // 20 h is past June's operating hours (11 h - 17 h): nothing delivered, the auxiliaries still count.
            horloge[RT_Types_SortiesCalendrier.Heure_Legal] = 20;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(0.0, ecs.Run_Ecs(1875.0, 45.0, 1.0));
            Assert.Equal(30.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_less_electricity_than_heat()
        {
            // The water heater (COP 4 at the pivot) is the base source of the example house's 200 L
            // tank, with a Joule back-up: it gives heat in its operating hours, and the DHW uses less
            // electricity than the heat the two give.
            XElement sortie = PluginHost.Calcule("Titre_V/T5_TORVETIA_CET_Heliothermique.xml").Root;
            double[] chaleurs = sortie.Descendants("Sortie_Generateur").Where(g => (int)g.Element("Index") > 1).Select(g => (double)g.Element("Q_fou_3_postes")).ToArray();
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();
            double electricite = (double)batiment.Element("O_Cef_ecs_annuel") * (double)batiment.Element("O_Shon_RT");

            Assert.True(chaleurs[0] > 0.0);
            Assert.InRange(electricite, chaleurs[1], chaleurs.Sum());
        }
    }
}
