using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace ValreRex.Tests
{
    public class ValreRexTests
    {
        // Heating and DHW from declared pivot values: heating 2 kW absorbed at COP 4, DHW 1 kW
        // absorbed at COP 3 (taken as min(0.8 × 3, 2.7) = 2.4 at 7 °C air / 45 °C water); default
        // auxiliaries: 2 % of the heating pivot power, also charged to DHW.
        const string Projet =
            "<ValreRex><Index>6</Index><Name>ValreRex</Name><Rdim>1</Rdim><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Statut_Donnee_Ch>2</Statut_Donnee_Ch><Statut_Val_Pivot_Ch>1</Statut_Val_Pivot_Ch><Val_Cop_Ch>4</Val_Cop_Ch><Val_Pabs_Ch>2</Val_Pabs_Ch>" +
            "<Lim_Theta_Ch>0</Lim_Theta_Ch><Statut_Fonct_Part_Ch>2</Statut_Fonct_Part_Ch><Statut_Taux_Ch>2</Statut_Taux_Ch>" +
            "<Statut_Donnee_Ecs>2</Statut_Donnee_Ecs><Statut_Val_Pivot_Ecs>1</Statut_Val_Pivot_Ecs><Val_Cop_Ecs>3</Val_Cop_Ecs><Val_Pabs_Ecs>1</Val_Pabs_Ecs>" +
            "<Lim_Theta_Ecs>0</Lim_Theta_Ecs></ValreRex>";

        [Fact]
        public void Run_Ecs_charges_the_idle_auxiliaries_only_to_a_DHW_only_unit()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont = 7.0;

            Assert.Equal(1000.0 * 2.4, ecs.Pn_Gen_Ecs, 9);

            // Hour 0: 1200 W of the 2400 W available: compressor 960 W × 0.5, auxiliaries 40 W × 0.5.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            ecs.IdEcs_Seul = 0;
            Assert.Equal(1200.0, ecs.Run_Ecs(1200.0, 45.0, 1.0), 9);
            Assert.Equal(480.0 + 20.0, moteur.Q_cons, 9);
            Assert.Equal(0.5, ecs.R_fonctecs, 9);

            // Hour 1: no demand; a DHW-only unit still draws its 40 W of auxiliaries.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            ecs.IdEcs_Seul = 1;
            Assert.Equal(0.0, ecs.Run_Ecs(0.0, 45.0, 1.0), 9);
            Assert.Equal(40.0, moteur.Q_cons, 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_less_electricity_than_the_heat_it_gives()
        {
            // The heat pump is the base source of the house's 200 L tank: over the year its hot-water
            // electricity lies between the heat it gives divided by its DHW pivot COP (3 × 0.8 = 2.4) and that heat.
            XDocument sortie = PluginHost.Calcule("Titre_V/ValreRex.xml");
            double chaleur = PluginHost.Chaleur(sortie, "Pompe à chaleur double service");
            double electricite = PluginHost.Batiment(sortie, "O_Cef_ecs_annuel");

            Assert.True(chaleur > 0.0);
            Assert.InRange(electricite, chaleur / 2.4, chaleur);
        }
    }
}
