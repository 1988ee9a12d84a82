using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Elvilio_TELDATIA_CET.Tests
{
    public class T5_Elvilio_TELDATIA_CETTests
    {
        // Default pivot COP (0.8 × 3.7 = 2.96) at 2 kW absorbed, on/off compressor, default
        // auxiliary rate (2 %); source between 20 and 25 °C over the year.
        const string Xml =
            "<T5_Elvilio_TELDATIA_CET><Index>1</Index><Name>CET</Name><Idpriorite_Ecs>1</Idpriorite_Ecs>" +
            "<theta_max_source>25</theta_max_source><Gest_2nd_Ch>2</Gest_2nd_Ch>" +
            "<Statut_Val_Pivot_Ecs>3</Statut_Val_Pivot_Ecs><Val_Pabs_Ecs>2</Val_Pabs_Ecs>" +
            "<Fonctionnement_Compresseur>2</Fonctionnement_Compresseur><Statut_Taux>2</Statut_Taux>" +
            "<Lim_Theta_Ecs>0</Lim_Theta_Ecs><Theta_Max_Av_Ecs>65</Theta_Max_Av_Ecs><Theta_Min_Am_Ecs>5</Theta_Min_Am_Ecs>" +
            "</T5_Elvilio_TELDATIA_CET>";

        static readonly Dictionary<Enum, object> Heure = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier },
            { RT_Types_SortiesCalendrier.Jour_Mois, 1 },
            { RT_Types_SortiesCalendrier.T_Simul, 0 },
        };

        static IMoteur_Generateur_Extension Moteur()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            PluginHost.Entrees(moteur, Heure);
            moteur.Initialise();
            return moteur;
        }

        [Fact]
        public void RunRT2012_heats_the_hot_water_of_the_example_house_with_the_CET()
        {
            // Exemples/Titre_V/T5_Elvilio_TELDATIA_CET.xml: the CET above as the base of a 200 l tank
            // with an electric back-up, in a house of 132.5 m² SHON_RT.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_Elvilio_TELDATIA_CET.xml");

            double chaleur = (double)sortie.Descendants("Sortie_Generateur")
                .Single(generateur => (string)generateur.Element("Name") == "Chauffe-eau thermodynamique TELDATIA").Element("Q_fou_3_postes");
            double electricite = (double)sortie.Descendants("Sortie_Batiment_C").Single().Element("O_Cef_ecs_annuel") * 132.5;
            // Its heat (kWh) for the hot-water electricity of the house: a yearly COP above 1 and no
            // better than its pivot COP 2.96.
            Assert.True(chaleur > 0.0);
            Assert.InRange(chaleur / electricite, 1.0, 2.96);
        }

        [Fact]
        public void Run_Ecs_at_the_pivot_gives_full_load_then_part_load_with_cycling_losses()
        {
            IMoteur_Generateur_Extension moteur = Moteur();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            // January: the source is at its 25 °C maximum, the pivot column; 45 °C is the pivot row.

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            double fourni = ecs.Run_Ecs(8000.0, 45.0, 1.0);
            // Full load: 2 kW × 2.96 = 5.92 kW for the hour, 2 kW absorbed.
            Assert.Equal(5920.0, fourni, 3);
            Assert.Equal(2000.0, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 3);
            Assert.Equal(8000.0 - 5920.0, moteur.Qrest, 3);

            Heure[RT_Types_SortiesCalendrier.T_Simul] = 1;
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            fourni = ecs.Run_Ecs(2960.0, 45.0, 1.0);
            // Half load on/off: compressor 1.96 × 0.5, auxiliaries 0.04, cycling 1.96 × 0.5 × 0.5 × 0.5 / 26.
            Assert.Equal(2960.0, fourni, 3);
            Assert.Equal((0.98 + 0.04 + 1.96 * 0.125 / 26) * 1000, moteur.Q_cons, 3);
            Assert.Equal(0.0, moteur.Qrest, 3);
        }

        [Fact]
        public void Initialise_refuses_a_zero_pivot_absorbed_power()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml.Replace("<Val_Pabs_Ecs>2</Val_Pabs_Ecs>", ""));
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;

            Assert.Throws<ArgumentException>(() => moteur.Initialise());
        }
    }
}
