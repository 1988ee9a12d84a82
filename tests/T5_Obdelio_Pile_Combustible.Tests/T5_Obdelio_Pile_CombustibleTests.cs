using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Obdelio_Pile_Combustible.Tests
{
    public class T5_Obdelio_Pile_CombustibleTests
    {
        // A certified 1 kW PEMFC cell, 50 % thermal and 35 % electrical efficiency at 40 °C mean
        // water temperature, default auxiliaries (3 % and 2 % of the power) and losses.
        const string Xml =
            "<T5_Obdelio_Pile_Combustible><Index>2</Index><Name>Pile</Name><Type_Pile>1</Type_Pile><Rdim>1</Rdim>" +
            "<Idpriorite_Ecs>1</Idpriorite_Ecs><Idpriorite_Ch>1</Idpriorite_Ch><Id_Pos_Gen>1</Id_Pos_Gen><Statut_nom>0</Statut_nom>" +
            "<P_th_nom>1</P_th_nom><R_th_nom>50</R_th_nom><R_elec_nom>35</R_elec_nom><T_ret_nom>35</T_ret_nom><T_dep_nom>45</T_dep_nom>" +
            "<Statut_Carac_Secondaires>0</Statut_Carac_Secondaires>" +
            "</T5_Obdelio_Pile_Combustible>";

        readonly Dictionary<Enum, object> heure = new Dictionary<Enum, object>();

        IMoteur_Generateur_Extension Moteur(string xml)
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, heure);
            moteur.Theta_amb = 20.0;
            return moteur;
        }

        double Heure(IMoteur_Generateur_Extension moteur, int h, double besoin)
        {
            heure[RT_Types_SortiesCalendrier.T_Simul] = h;
            heure[RT_Types_SortiesCalendrier.IMOIS] = RT_Mois.Janvier;
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            return ((IMoteur_Service_Chauffage)moteur).Run_Ch(besoin, 40.0, 1.0);
        }

        [Fact]
        public void Project_element_reads_as_the_fuel_cell_data()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Xml);

            Assert.Equal("T5_Obdelio_Pile_Combustible.T5_Obdelio_Pile_Combustible_Data", data.GetType().FullName);
            Assert.Equal(RT_Types_Energies.Gaz, PluginHost.Lit(data, "Id_En_Gen"));
            Assert.Equal(50.0, (double)PluginHost.Lit(data, "R_th_nom"));
        }

        [Fact]
        public void Run_Ch_starts_the_cell_in_two_hours_then_delivers_its_power_from_gas()
        {
            IMoteur_Generateur_Extension moteur = Moteur(Xml);
            IMoteur_Service_Chauffage chauffage = (IMoteur_Service_Chauffage)moteur;

            // Start-up phase 1: gas (0.8 × P) and auxiliaries, no heat.
            Assert.Equal(0.0, Heure(moteur, 0, 5000.0));
            Assert.Equal(800.0, chauffage.Q_Cef_Ch[RT_Types_Energies.Gaz], 6);
            // Phase 2: 20 % of the nominal power, 50 % of it as electricity.
            Assert.Equal(200.0, Heure(moteur, 1, 5000.0), 6);
            Assert.Equal(500.0, moteur.Qprelec, 6);
            // Running at 40 °C: the full kilowatt, gas = heat / 50 %, electricity = 35 % of the gas.
            Assert.Equal(1000.0, Heure(moteur, 2, 5000.0), 6);
            Assert.Equal(2000.0, chauffage.Q_Cef_Ch[RT_Types_Energies.Gaz], 6);
            Assert.Equal(700.0, moteur.Qprelec, 6);
            Assert.Equal(30.0, chauffage.Q_Cef_Ch[RT_Types_Energies.Electricite], 6);
        }

        [Fact]
        public void Declared_efficiencies_count_for_80_percent()
        {
            IMoteur_Generateur_Extension moteur = Moteur(Xml.Replace("<Statut_nom>0</Statut_nom>", "<Statut_nom>2</Statut_nom>"));

            Heure(moteur, 0, 5000.0);
            Heure(moteur, 1, 5000.0);
            Assert.Equal(1000.0, Heure(moteur, 2, 5000.0), 6);

            // Thermal efficiency 0.8 × 50 % = 40 %.
            Assert.Equal(2500.0, ((IMoteur_Service_Chauffage)moteur).Q_Cef_Ch[RT_Types_Energies.Gaz], 6);
        }

        [Fact]
        public void Run_of_the_example_heats_the_tank_on_gas_and_makes_35_percent_electricity()
        {
            // The example's 1 kW cell (50 % thermal, 35 % electrical) is the base of the house's
            // 200 l tank: the hot water burns gas, and the electricity the cell makes is 35 % of
            // that gas (a little less for its start-ups, which make none).
            XElement batiment = PluginHost.Calcule("Titre_V/T5_Obdelio_Pile_Combustible.xml").Descendants("Sortie_Batiment_C").Single();
            double gaz = (double)batiment.Element("O_Cef_gaz_imp_ecs_annuel"), electricite = (double)batiment.Element("O_E_ef_prelec_annuel");

            Assert.True(gaz > 0.0);
            Assert.InRange(electricite / gaz, 0.30, 0.351);
        }
    }
}
