/*
 * Checks the test production-and-storage plugin. It reads the plugin's XML into its data class,
 * runs the shipped example to compare when the base and back-up generators run, and drives one
 * engine directly to show that an undersized generator leaves the unmet heat in Qrest. The Moteur
 * helper builds an engine in the order these calls need: read the data, create the engine, set
 * Data, Initialise, and then attach the generators.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Prod_Stockage.Tests
{
    public class Test_Ouv_Prod_StockageTests
    {
        /// <summary>
        /// Id_Fou_Sto 4 is the value that the first test expects to read back as Chauffage_et_ECS;
        /// Rdim and the two priorities are also given here.
        /// </summary>
        const string Xml =
            "<Test_Ouv_Prod_Stockage_Data><Index>8</Index><Name>Production stockage</Name><Idpriorite_Ecs>1</Idpriorite_Ecs><Idpriorite_Ch>1</Idpriorite_Ch>" +
            "<Id_Fou_Sto>4</Id_Fou_Sto><Rdim>1</Rdim></Test_Ouv_Prod_Stockage_Data>";

        /// <summary>
        /// The generators are attached after Initialise. Each one becomes an entry of
        /// Generateur_Ballon, in the order given.
        /// </summary>
        static IMoteur_Production_Stockage_Extension Moteur(params Generateur[] generateurs)
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon>(generateurs);
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_test_production_storage_data()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);

            Assert.Equal("Test_Ouv_Prod_Stockage.Test_Ouv_Prod_Stockage_Data", data.GetType().FullName);
            // The same choice is checked twice: through Lit on the plugin's own property, and
            // through the Id_Fou_Gen field of the shared data type.
            Assert.Equal(RT_Id_FouGen_Mode1.Chauffage_et_ECS, PluginHost.Lit(data, "Id_Fou_Sto"));
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS, ((NORBEMEX_Data_Generateur)data).Id_Fou_Gen);
        }

        [Fact]
        public void Run_of_the_example_asks_the_backup_only_when_the_base_is_full()
        {
            // The DHW request goes to the 0.3 kW base resistance first; the 2 kW back-up gets what
            // it leaves, so it runs exactly in the hours the base runs at 90-100 % load.
            XDocument sortie = PluginHost.Calcule("Titre_V/Test_Ouv_Prod_Stockage.xml");
            Func<string, XElement> generateur = nom => sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == nom);
            XElement appoint = generateur("Résistance d'appoint");
            // Adds the back-up's DHW hours over all ten load classes from 0-10 % to 90-100 %,
            // which gives its total running hours.
            int heuresAppoint = new[] { "0_10", "10_20", "20_30", "30_40", "40_50", "50_60", "60_70", "70_80", "80_90", "90_100" }
                .Sum(classe => (int)appoint.Element("Nbhcharge_" + classe + "_ECS"));

            Assert.True((double)appoint.Element("Q_fou_3_postes") > 0);
            // The back-up's running hours must equal the base's hours in the top load class.
            Assert.Equal((int)generateur("Résistance de base").Element("Nbhcharge_90_100_ECS"), heuresAppoint);
        }

        [Fact]
        public void Run_Ch_leaves_the_unmet_need_when_the_only_generator_is_too_small()
        {
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 2000.0 });

            // Starts the hour before the request.
            moteur.Init_OnNewHour(null, EventArgs.Empty);

            // The 4500 W heating request is capped at the 2000 W generator, so 2000 is delivered
            // and 4500 − 2000 = 2500 W remains in Qrest. Both values are compared to 6 decimal
            // places.
            Assert.Equal(2000.0, moteur.Run_Ch(4500.0, 45.0, 1.0), 6);
            Assert.Equal(2500.0, moteur.Qrest, 6);
        }
    }
}
