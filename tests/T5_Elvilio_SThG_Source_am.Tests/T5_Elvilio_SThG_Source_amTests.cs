using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;

using Xunit;
using Faux = RT2012.Plugins.Tests.Faux<RT2012.Extensions.IMoteur_Ventilation_Mecanique>;
using FauxRepris = RT2012.Plugins.Tests.Faux<RT2012.Extensions.IMoteur_Ventil_Specifique_Repris>;

namespace T5_Elvilio_SThG_Source_am.Tests
{
    public class T5_Elvilio_SThG_Source_amTests
    {
        // A heating loop of 0.5 m3/h with one heat pump and a single recoverer, the waste-water tank
        // (2 tanks of 500 l; one office group whose outlet serves no one: no draw this hour), pipes
        // without losses, a 60 W loop pump.
        const string Projet =
            "<T5_Elvilio_SThG_Source_am><Index>6</Index><Name>Boucle</Name>" +
            "<Id_recup_ae>0</Id_recup_ae><Id_recup_eu>1</Id_recup_eu><Id_recup_sol>0</Id_recup_sol><Id_Fou_Gen>1</Id_Fou_Gen>" +
            "<Nb_PAC>1</Nb_PAC><debit_eau_boucle>0.5</debit_eau_boucle><Paux_boucle>60</Paux_boucle><T_lim_boucle_min>-5</T_lim_boucle_min>" +
            "<Nb_cuve>2</Nb_cuve><V_cuve>500</V_cuve><S_cuve>4</S_cuve><UA_cuve>0.5</UA_cuve><D_ech>0.05</D_ech><L_ech>20</L_ech><UA_ech>300</UA_ech>" +
            "<ECS_EU>16 100 1 0 1 0 0 0 1 1</ECS_EU></T5_Elvilio_SThG_Source_am>";

        /// <summary>The heat pump on the loop (stand-in for the engine's generator).</summary>
        class Pac : IMoteur_Generateur_Thermodynamique
        {
            public NORBEMEX_Data_Generateur Data { get; set; }
            public double Theta_amb { get; set; }
            public double Qrest { get; set; }
            public double Phi_vc { get; set; }
            public double Qprelec { get; set; }
            public double Waux_Pro { get; set; }
            public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage; } }
            public double Pmax { get; set; }
            public double Q_cons { get; set; }
            public double Taux_Charge { get; set; }
            public double Q_fou { get; set; }
            public IMoteur_Source_Amont Source_Amont { get; set; }
            public double Theta_amont { get; set; }
            public double Waux_Am { get; set; }
            public double Phi_Rejet { get; set; }
        }

        [Fact]
        public void Project_element_reads_as_the_loop_source()
        {
            IRT_Data_Source_Amont data = (IRT_Data_Source_Amont)PluginHost.Read("ObtientTypeDataSourceAmont", Projet);

            Assert.Equal("T5_Elvilio_SThG_Source_am.T5_Elvilio_SThG_Source_am_Data", data.GetType().FullName);
            Assert.Equal(6, data.Index);
            Assert.Equal(RT_Type_Fluide.Eau, data.Id_Fl_Amont);
        }

        [Fact]
        public void Waste_water_tank_warms_the_loop_the_heat_pump_cools()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", Projet);
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            PluginHost.Entrees(source, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.IMOIS, default(RT_Mois) }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.Jour_Mois, 0 }, { RT_Types_SortiesCalendrier.Jour_annee, 0 },
                { RT_Types_SortiesClimat.Teau, 0.0 }, { RT_Types_SortiesClimat.Theta_ext, 5.0 },
            });
            IMoteur_Ventil_Specifique_Repris repris = FauxRepris.Cree(new Dictionary<string, object>());
            source.VMC_DF_SF_Extraction = Faux.Cree(new Dictionary<string, object>
            {
                { "Ventil_Specifique_Repris_Collection", new List<IMoteur_Ventil_Specifique_Repris> { repris } },
            });
            // The pump takes 2000 W from the loop (a negative rejection).
            Pac pac = new Pac { Phi_Rejet = -2000 };
            source.Generateurs_Thermodynamiques_connectes.Add(pac);
            source.Initialise();

            source.Init_OnNewHour(this, EventArgs.Empty);
            source.Run_Temp_Amont();

            // The loop leaves the pump at 20 - 2000 / (0.5 × 1.163 × 1000) °C and comes back from
            // the tank (at 20 °C) warmer, but not above the tank.
            double depart = 20 - 2000 / (0.5 * 1.163 * 1000);
            Assert.InRange(source.Theta_Amont_Gnr, depart + 0.1, 20 - 0.1);
            Assert.Equal(source.Theta_Amont_Gnr, pac.Theta_amont);
            // The loop pump is booked on the heat pump's upstream auxiliaries.
            Assert.Equal(60.0, pac.Waux_Am);
        }

        [Fact]
        public void RunRT2012_heat_pump_of_the_example_heats_the_house_from_the_ground_loop()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_Elvilio_SThG_Source_am.xml");

            // The loop's ground recoverer keeps the heat pump's upstream side warm enough for it to
            // meet most of the heating need; the electric back-up only tops up.
            Assert.True(PluginHost.Chaleur(sortie, "Pompe à chaleur eau glycolée/eau") > PluginHost.Batiment(sortie, "O_B_Ch_annuel") / 2);
        }
    }
}
