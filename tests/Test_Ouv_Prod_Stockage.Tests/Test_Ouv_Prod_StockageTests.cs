using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Prod_Stockage.Tests
{
    public class Test_Ouv_Prod_StockageTests
    {
        const string Xml =
            "<Test_Ouv_Prod_Stockage_Data><Index>8</Index><Name>Production stockage</Name><Idpriorite_Ecs>1</Idpriorite_Ecs><Idpriorite_Ch>1</Idpriorite_Ch>" +
            "<Id_Fou_Sto>4</Id_Fou_Sto><Rdim>1</Rdim></Test_Ouv_Prod_Stockage_Data>";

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
            Assert.Equal(RT_Id_FouGen_Mode1.Chauffage_et_ECS, PluginHost.Lit(data, "Id_Fou_Sto"));
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS, ((NORBEMEX_Data_Generateur)data).Id_Fou_Gen);
        }

        [Fact]
        public void Run_Ecs_asks_the_backup_for_what_the_base_leaves_and_books_each_energy()
        {
            Generateur chaudiere = new Generateur { Puissance = 3000.0, Rendement = 0.9, Energie = RT_Types_Energies.Gaz, Paux = 10.0 };
            Generateur resistance = new Generateur { Puissance = 5000.0 };
            IMoteur_Production_Stockage_Extension moteur = Moteur(chaudiere, resistance);

            double fourni = 0.0;
            for (int heure = 0; heure < 2; heure++)
            {
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                fourni = moteur.Run_Ecs(6000.0, 55.0, 1.0);
            }

            Assert.Equal(6000.0, fourni, 6);
            Assert.Equal(3000.0, resistance.Q_fou, 6);
            Assert.Equal(0.0, moteur.Qrest, 6);
            Assert.Equal(3000.0 / 0.9, moteur.Q_Cef_Ecs[RT_Types_Energies.Gaz], 6);
            // The backup's consumption and the base's auxiliaries, both electric.
            Assert.Equal(3010.0, moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
        }

        [Fact]
        public void Run_Ch_leaves_the_unmet_need_when_the_only_generator_is_too_small()
        {
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 2000.0 });

            moteur.Init_OnNewHour(null, EventArgs.Empty);

            Assert.Equal(2000.0, moteur.Run_Ch(4500.0, 45.0, 1.0), 6);
            Assert.Equal(2500.0, moteur.Qrest, 6);
        }
    }
}
