using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_DRAVIRIA_Triple_C.Tests
{
    public class T5_DRAVIRIA_TripleCTests
    {
        // Heating and DHW without cooling, both from declared pivot values: heating 2 kW (2000 W) absorbed
        // at COP 4 (taken as min(0.8 × 4, 3.5) = 3.2) at 7 °C outdoor / 20 °C indoor; default
        // auxiliaries (2 %) and default part load (on/off cycling).
        const string Projet =
            "<T5_DRAVIRIA_TripleC><Index>5</Index><Name>Triple C</Name><ModeTripleC>0</ModeTripleC><Rdim>1</Rdim><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Statut_Donnee_Ch>2</Statut_Donnee_Ch><Statut_Val_Pivot_Ch>1</Statut_Val_Pivot_Ch><Val_Cop_Ch>4</Val_Cop_Ch><Val_Pabs_Ch>2</Val_Pabs_Ch>" +
            "<Lim_Theta_Ch>0</Lim_Theta_Ch><Statut_Fonct_Part_Ch>2</Statut_Fonct_Part_Ch><Statut_Taux_Ch>2</Statut_Taux_Ch>" +
            "<Statut_Donnee_Ecs>2</Statut_Donnee_Ecs><Statut_Val_Pivot_Ecs>1</Statut_Val_Pivot_Ecs><Val_Cop_Ecs>3</Val_Cop_Ecs><Val_Pabs_Ecs>1</Val_Pabs_Ecs>" +
            "<Lim_Theta_Ecs>0</Lim_Theta_Ecs></T5_DRAVIRIA_TripleC>";

        [Fact]
        public void Run_Ch_interpolates_at_the_upstream_temperature_of_the_hour()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            PluginHost.Entrees(moteur, new Dictionary<Enum, object> { { RT_Types_SortiesCalendrier.Heure_Legal, 0 } });
            moteur.Initialise();
            IMoteur_Service_Chauffage chauffage = (IMoteur_Service_Chauffage)moteur;
            ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont = 7.0;

            Assert.Equal(2000.0 * 3.2, chauffage.Pn_Gen_Ch, 9);

            // Hour 0: 3200 W asked of 6400 W at the pivot: half load, on/off cycling.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(3200.0, chauffage.Run_Ch(3200.0, 20.0, 1.0), 9);
            Assert.Equal(0.0, moteur.Qrest, 9);
            // Compressor 1960 W × 0.5, auxiliaries 40 W, cycling 1960 × 0.5 × 0.5 × 0.5 / 2.
            Assert.Equal(980.0 + 40.0 + 122.5, moteur.Q_cons, 9);
            Assert.Equal(1960.0 * 0.5 + 40.0 + 122.5, chauffage.Q_Cef_Ch[RT_Types_Energies.Electricite], 9);

            // Hour 1: 10000 W asked, the pump gives its full 6400 W.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(6400.0, chauffage.Run_Ch(10000.0, 20.0, 1.0), 9);
            Assert.Equal(3600.0, moteur.Qrest, 9);
            Assert.Equal(1.0, moteur.Taux_Charge, 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_less_electricity_than_the_heat_it_gives()
        {
            // The heat pump is the base source of the house's 200 L tank: over the year its hot-water
            // electricity lies between the heat it gives divided by its DHW pivot COP (3 × 0.8 = 2.4) and that heat.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_DRAVIRIA_Triple_C.xml");
            double chaleur = PluginHost.Chaleur(sortie, "Pompe à chaleur triple service");
            double electricite = PluginHost.Batiment(sortie, "O_Cef_ecs_annuel");

            Assert.True(chaleur > 0.0);
            Assert.InRange(electricite, chaleur / 2.4, chaleur);
        }
    }
}
