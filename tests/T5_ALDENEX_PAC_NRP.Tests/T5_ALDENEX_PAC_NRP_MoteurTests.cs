using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_ALDENEX_PAC_NRP.Tests
{
    public class T5_ALDENEX_PAC_NRP_MoteurTests
    {
        // The three services from declared pivot values only; DHW: 1 kW absorbed at COP 3 (taken
        // as min(0.8 × 3, 2.7) = 2.4 at 7 °C air / 45 °C water); default auxiliaries (2 % of the
        // heating pivot power, shared by the three services), on/off compressor.
        const string Projet =
            "<T5_ALDENEX_PAC_NRP><Index>8</Index><Name>NRP</Name><Rdim>1</Rdim><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Theta_Aval_Air_Eau_Ecs>1</Theta_Aval_Air_Eau_Ecs><Theta_Amont_Air_Eau_Ecs>1</Theta_Amont_Air_Eau_Ecs><Lim_Theta_Ecs>0</Lim_Theta_Ecs>" +
            "<Statut_Donnee_Ecs>2</Statut_Donnee_Ecs><Statut_Val_Pivot_Ecs>1</Statut_Val_Pivot_Ecs><Val_Cop_Ecs>3</Val_Cop_Ecs><Val_Pabs_Ecs>1</Val_Pabs_Ecs>" +
            "<Theta_Aval_Air_Eau_Ch>1</Theta_Aval_Air_Eau_Ch><Theta_Amont_Air_Eau_Ch>1</Theta_Amont_Air_Eau_Ch><Statut_Taux_Ch>2</Statut_Taux_Ch><Lim_Theta_Ch>0</Lim_Theta_Ch>" +
            "<Statut_Fonct_Part_Ch>1</Statut_Fonct_Part_Ch><Fonctionnement_Compresseur_Ch>2</Fonctionnement_Compresseur_Ch><Statut_Donnee_Ch>2</Statut_Donnee_Ch><Statut_Val_Pivot_Ch>1</Statut_Val_Pivot_Ch><Val_Cop_Ch>4</Val_Cop_Ch><Val_Pabs_Ch>2</Val_Pabs_Ch>" +
            "<Theta_Aval_Air_Eau_Fr>1</Theta_Aval_Air_Eau_Fr><Theta_Amont_Air_Eau_Fr>1</Theta_Amont_Air_Eau_Fr><Lim_Theta_Fr>0</Lim_Theta_Fr><Statut_Fonct_Part_Fr>1</Statut_Fonct_Part_Fr>" +
            "<Statut_Donnee_Fr>2</Statut_Donnee_Fr><Statut_Val_Pivot_Fr>1</Statut_Val_Pivot_Fr><Val_Eer>3</Val_Eer><Val_Pabs_Fr>2</Val_Pabs_Fr>" +
            "</T5_ALDENEX_PAC_NRP>";

        [Fact]
        public void Run_Ecs_gives_the_DHW_pivot_capacity_and_leaves_the_rest()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object> { { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier },
                { RT_Types_SortiesCalendrier.Jour_Mois, 1 }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi } };
            PluginHost.Entrees(moteur, horloge);
            moteur.Initialise();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont = 7.0;

            Assert.Equal(2400.0, ecs.Pn_Gen_Ecs, 9);

            // Hour 0: 1200 W of the 2400 W: on/off cycling at half load; the 40 W of shared
            // auxiliaries run with the load (20 W), the compressor takes the rest of the pivot
            // power in proportion (980 W × 0.5) plus its cycling loss (980 × 0.5 × 0.25 / 26).
            horloge[RT_Types_SortiesCalendrier.T_Simul] = horloge[RT_Types_SortiesCalendrier.Heure_Legal] = 0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(1200.0, ecs.Run_Ecs(1200.0, 45.0, 1.0), 9);
            Assert.Equal(20.0 + 490.0 + 980.0 * 0.125 / 26.0, moteur.Q_cons, 9);
            Assert.Equal(0.5, moteur.Taux_Charge, 9);
            Assert.Equal(moteur.Q_cons, ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 9);

            // Hour 1: 5000 W asked, the pump gives its 2400 W at full load and leaves the rest.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = horloge[RT_Types_SortiesCalendrier.Heure_Legal] = 1;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(2400.0, ecs.Run_Ecs(5000.0, 45.0, 1.0), 9);
            Assert.Equal(2600.0, moteur.Qrest, 9);
            Assert.Equal(1000.0, moteur.Q_cons, 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_less_electricity_than_the_heat_it_gives()
        {
            // The heat pump is the base source of the house's 200 L tank: over the year its hot-water
            // electricity lies between the heat it gives divided by its DHW pivot COP (3 × 0.8 = 2.4) and that heat.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_ALDENEX_PAC_NRP.xml");
            double chaleur = PluginHost.Chaleur(sortie, "Pompe à chaleur NRP");
            double electricite = PluginHost.Batiment(sortie, "O_Cef_ecs_annuel");

            Assert.True(chaleur > 0.0);
            Assert.InRange(electricite, chaleur / 2.4, chaleur);
        }
    }
}
