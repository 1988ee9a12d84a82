using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_IXNENOR_ToneAquaAir.Tests
{
    public class T5_IXNENOR_ToneAquaAirTests
    {
        // Heating, cooling and DHW from declared pivot values: heating 2 kW absorbed at COP 4
        // (taken as min(0.8 × 4, 3.5) = 3.2 at 7 °C outdoor / 20 °C indoor), cooling 2 kW at EER 4
        // (3.2 at 35 °C outdoor / 27 °C indoor), DHW 1 kW at COP 3; default auxiliaries and part load.
        const string Projet =
            "<T5_IXNENOR_ToneAquaAir><Index>11</Index><Name>Tone AquaAir</Name><ModeToneAquaAir>1</ModeToneAquaAir><Rdim>1</Rdim><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Statut_Donnee_Ch>2</Statut_Donnee_Ch><Statut_Val_Pivot_Ch>1</Statut_Val_Pivot_Ch><Val_Cop_Ch>4</Val_Cop_Ch><Val_Pabs_Ch>2</Val_Pabs_Ch>" +
            "<Lim_Theta_Ch>0</Lim_Theta_Ch><Statut_Fonct_Part_Ch>2</Statut_Fonct_Part_Ch><Statut_Taux_Ch>2</Statut_Taux_Ch>" +
            "<Statut_Donnee_Ecs>2</Statut_Donnee_Ecs><Statut_Val_Pivot_Ecs>1</Statut_Val_Pivot_Ecs><Val_Cop_Ecs>3</Val_Cop_Ecs><Val_Pabs_Ecs>1</Val_Pabs_Ecs><Lim_Theta_Ecs>0</Lim_Theta_Ecs>" +
            "<Statut_Donnee_Fr>2</Statut_Donnee_Fr><Statut_Val_Pivot_Fr>1</Statut_Val_Pivot_Fr><Val_Cop_Fr>4</Val_Cop_Fr><Val_Pabs_Fr>2</Val_Pabs_Fr><Lim_Theta_Fr>0</Lim_Theta_Fr>" +
            "<Statut_Fonct_Part_Fr>2</Statut_Fonct_Part_Fr><Statut_Taux_Fr>2</Statut_Taux_Fr><Typo_Emetteur_Fr>4</Typo_Emetteur_Fr>" +
            "</T5_IXNENOR_ToneAquaAir>";

        /// <summary>The outdoor-air source the engine connects (stand-in): no limit on the power it gives.</summary>
        class Source : IMoteur_Source_Amont
        {
            public RT_Types_Source_Amont_Air Idamont_Air_Type { get { return RT_Types_Source_Amont_Air.Air_Exterieur; } }
            public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get { return (rdim, ratio, fonction) => double.MaxValue; } }
            public NORBEMEX_Data_Source_Amont Data { get; set; }
            public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
            public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }
            public int Index { get { return 1; } }
            public double Theta_Amont_Gnr { get; set; }
            public double Theta_be { get; set; }
            public int Id_Et { get; set; }
            public int Id_DF_SF_Extraction { get; set; }
            public int Id_Fl_Amont { get; set; }
            public RT_Source_Amont_Eau Idamont_Eau_Type { get; set; }
            public double Theta_ET { get; set; }
            public double Pvent_Gaine { get; set; }
            public double Qv_nom_tour { get; set; }
            public double Theta_Es_Tour_Consigne { get; set; }
            public double Pvent_Tour { get; set; }
            public double Ppompes_Tour { get; set; }
            public double B2nd { get; set; }
            public void Run_Temp_Amont() { }
            public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid) { }
        }

        [Fact]
        public void Heating_and_cooling_never_share_an_hour()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            IMoteur_Generateur_Thermodynamique thermo = (IMoteur_Generateur_Thermodynamique)moteur;
            thermo.Source_Amont = new Source();
            moteur.Initialise();

            // Hour 0, 7 °C outdoors: heating at half of its 6400 W; cooling is then refused.
            thermo.Theta_amont = 7.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(3200.0, ((IMoteur_Service_Chauffage)moteur).Run_Ch(3200.0, 20.0, 1.0), 9);
            Exception error = Assert.Throws<Exception>(() => ((IMoteur_Service_Refroidissement)moteur).Run_Fr(1000.0, 27.0, 1.0));
            Assert.Contains("Interdiction de produire du froid", error.Message);

            // Hour 1, 35 °C outdoors: cooling gives its full 6400 W and leaves the rest.
            thermo.Theta_amont = 35.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(6400.0, ((IMoteur_Service_Refroidissement)moteur).Run_Fr(10000.0, 27.0, 1.0), 6);
            Assert.Equal(3600.0, moteur.Qrest, 6);

            // Hour 2: a heating call with no demand leaves cooling free.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            ((IMoteur_Service_Chauffage)moteur).Run_Ch(0.0, 20.0, 1.0);
            Assert.Equal(6400.0, ((IMoteur_Service_Refroidissement)moteur).Run_Fr(10000.0, 27.0, 1.0), 6);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_less_electricity_than_the_heat_it_gives()
        {
            // The heat pump is the base source of the house's 200 L tank: over the year its hot-water
            // electricity lies between the heat it gives divided by its DHW pivot COP (3 × 0.8 = 2.4) and that heat.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_IXNENOR_ToneAquaAir.xml");
            double chaleur = PluginHost.Chaleur(sortie, "Pompe à chaleur Tone AquaAir");
            double electricite = PluginHost.Batiment(sortie, "O_Cef_ecs_annuel");

            Assert.True(chaleur > 0.0);
            Assert.InRange(electricite, chaleur / 2.4, chaleur);
        }
    }
}
