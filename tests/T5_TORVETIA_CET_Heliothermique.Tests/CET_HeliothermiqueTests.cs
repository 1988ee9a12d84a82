using System;
using System.IO;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Tests;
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
            ExtensionSetup.Path_Extension = HoteExtensions.ExtensionsFolder();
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
            IMoteur_Generateur_Extension moteur = HoteExtensions.CreeMoteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            Horloge horloge = new Horloge();
            HoteExtensions.AjouteEntrees(moteur, horloge);
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            ((Sortie<RT_Mois>)horloge.IMOIS).Valeur = RT_Mois.Juin;
            ((Sortie<double>)horloge.Theta_ext).Valeur = 7.0;
            ((Sortie<double>)horloge.Hs).Valeur = 30.0;

            // Noon in June, sun up: the source is at 7 °C, the pivot point; 3750 W available, half asked.
            horloge.Heure(12);
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(1875.0, ecs.Run_Ecs(1875.0, 45.0, 1.0), 9);
            Assert.Equal(7.0, ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont, 9);
            Assert.Equal(0.5, moteur.Taux_Charge, 9);
            double pabs = 3750.0 / 2.5;
            Assert.Equal(pabs * 0.5 + 30.0 + pabs * 0.5 * 0.5 * 0.5 / 26.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 9);

            // 20 h is past June's operating hours (11 h - 17 h): nothing delivered, the auxiliaries still count.
            horloge.Heure(20);
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(0.0, ecs.Run_Ecs(1875.0, 45.0, 1.0));
            Assert.Equal(30.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 9);
        }
    }
}
