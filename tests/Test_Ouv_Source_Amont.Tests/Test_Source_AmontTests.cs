using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Source_Amont.Tests
{
    public class Test_Source_AmontTests
    {
        // A grey-water tank of 2 exchange elements, 300 l settler, 200 l exchanger, fed by one group
        // (usage 25, airport: no weekly DHW volume, so no draw) with one emitter.
        const string Projet =
            "<Test_Source_Amont><ECS_EG>25 100 1 1 1 0 0 0 1 1</ECS_EG><Index>4</Index><Name>Cuve ERS</Name>" +
            "<Nb_element>2</Nb_element><V_dec>300</V_dec><V_ech>200</V_ech></Test_Source_Amont>";

        /// <summary>The heat pump drawing on the tank (stand-in for the engine's generator).</summary>
        class Pac : IMoteur_Generateur_Thermodynamique
        {
            public NORBEMEX_Data_Generateur Data { get; set; }
            public double Theta_amb { get; set; }
            public double Qrest { get; set; }
            public double Phi_vc { get; set; }
            public double Qprelec { get; set; }
            public double Waux_Pro { get; set; }
            public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }
            public double Pmax { get; set; }
            public double Q_cons { get; set; }
            public double Taux_Charge { get; set; }
            public double Q_fou { get; set; }
            public IMoteur_Source_Amont Source_Amont { get; set; }
            public double Theta_amont { get; set; }
            public double Waux_Am { get; set; }
            public double Phi_Rejet { get; set; }
        }

        class PacData : NORBEMEX_Data_Generateur
        {
            public int Index { get; set; }
            public string Name { get; set; }
            public int Rdim { get; set; }
            public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }
        }

        [Fact]
        public void Project_element_reads_as_the_grey_water_tank()
        {
            IRT_Data_Source_Amont data = (IRT_Data_Source_Amont)PluginHost.Read("ObtientTypeDataSourceAmont", Projet);

            Assert.Equal("Test_Ouv_Source_Amont.Test_Source_Amont_Data", data.GetType().FullName);
            Assert.Equal(4, data.Index);
            Assert.Equal(RT_Type_Fluide.Eau, data.Id_Fl_Amont);
        }

        [Fact]
        public void Tank_cools_by_its_losses_and_the_heat_pump_draw()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", Projet);
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            PluginHost.Entrees(source, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.IMOIS, default(RT_Mois) }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.Jour_Mois, 0 }, { RT_Types_SortiesCalendrier.Jour_annee, 0 },
                { RT_Types_SortiesClimat.Teau, 0.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 },
            });
            source.Initialise();
            Pac pac = new Pac { Data = new PacData { Rdim = 1 }, Pmax = 1000, Taux_Charge = 0.5, Theta_amb = 20 };
            source.Generateurs_Thermodynamiques_connectes.Add(pac);

            source.Init_OnNewHour(this, EventArgs.Empty);
            source.Run_Conso_Aux(0, 0, 0, new List<IMoteur_Generateur>());
            source.Run_Temp_Amont();

            // No draw: the exchanger (33 °C) loses 1.6 × 2 × 13 W to the room and gives 500 W
            // (1000 W × 0.5) to the pump; the pump sees the mean over the hour less the approach.
            double theta_ech = 33 - (3.2 * 13 + 500) / (1.163 * 200);
            double attendu = (33 + theta_ech) / 2 - 500 / (170.0 * 2);
            Assert.Equal(attendu, source.Theta_Amont_Gnr, 9);
            Assert.Equal(attendu, pac.Theta_amont, 9);
            // The maximum power: the heat stored above 8 °C in the exchanger (about 5200 W) capped at
            // 2000 W per element.
            Assert.Equal(4000.0, source.Calcul_Puissance_Fournie_Maximale(1, 3, RT_Types_Fonctionnements_Generateur.ECS), 9);
        }

        /// <summary>Runs the tank fed by one group of the given usage through hours 0 to 9 of a Monday.</summary>
        static double Temperature_apres_matinee(int usage)
        {
            string projet = "<Test_Source_Amont><ECS_EG>" + usage + " 100 1 1 1 0 0 0 1 1</ECS_EG><Index>4</Index><Name>Cuve ERS</Name>" +
                "<Nb_element>2</Nb_element><V_dec>300</V_dec><V_ech>200</V_ech></Test_Source_Amont>";
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", projet);
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            var entrees = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.IMOIS, default(RT_Mois) }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.Jour_Mois, 1 }, { RT_Types_SortiesCalendrier.Jour_annee, 1 },
                { RT_Types_SortiesClimat.Teau, 10.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 },
            };
            PluginHost.Entrees(source, entrees);
            source.Initialise();
            source.Generateurs_Thermodynamiques_connectes.Add(new Pac { Data = new PacData { Rdim = 1 }, Pmax = 1000, Taux_Charge = 0.5, Theta_amb = 20 });
            for (int h = 0; h < 10; h++)
            {
                entrees[RT_Types_SortiesCalendrier.T_Simul] = h;
                entrees[RT_Types_SortiesCalendrier.Heure_Legal] = h;
                source.Init_OnNewHour(null, EventArgs.Empty);
                source.Run_Conso_Aux(0, 0, 0, new List<IMoteur_Generateur>());
                source.Run_Temp_Amont();
            }
            return source.Theta_Amont_Gnr;
        }

        [Fact]
        public void House_group_drains_grey_water_into_the_tank()
        {
            // A house of 100 m2 draws its hot water in the morning: the settler's warm grey water
            // reaches the exchanger, which ends warmer than with a usage that draws none (25).
            Assert.True(Temperature_apres_matinee(1) > Temperature_apres_matinee(25) + 0.01);
        }

        [Fact]
        public void RunRT2012_heat_pump_of_the_example_draws_on_the_grey_water_tank_as_far_as_it_holds_heat()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/Test_Ouv_Source_Amont.xml");

            // The heat pump delivers heat taken from the tank; the tank (grey water at 33 °C, no
            // heat below 8 °C) covers only part of the heating need, the electric back-up the rest.
            double fourni = PluginHost.Chaleur(sortie, "Pompe à chaleur eau glycolée/eau");
            Assert.True(fourni > 0);
            Assert.True(fourni < PluginHost.Batiment(sortie, "O_B_Ch_annuel"));
        }
    }
}
