/*
 * Tests for the Selbevo storage plugin: a heat pump drawing on a solar tank, with a gas generator
 * as connected backup. Moteur builds the storage engine from Xml and gives it the Selbevo loop
 * from CreeBoucle and the gas generator. It feeds in the inputs from entrees, initialises the
 * engine and sets Theta_amb. The hourly test runs four hours with and without sun. It checks that
 * electricity equals Q_cons plus Waux_Pro and that no gas is used. The other tests cover reading
 * the data, rejecting a foreign loop and running the example house through the whole calculation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.Production_Stockage;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_BralaVio_Selbevo.Tests
{
    public class T5_BralaVio_SelbevoTests
    {
        // A 300 l tank with a 200 l solar tank (certified UA), 4 m² of collectors, a 10 kW heat
        // pump; a gas generator stands as the connected backup.
        const string Xml =
            "<T5_BralaVio_Selbevo><Index>6</Index><Name>Selbevo</Name><Rdim>1</Rdim>" +
            "<theta_b_max>80</theta_b_max><V_tot>300</V_tot><V_tot_sol>200</V_tot_sol><statut_donnee_UA>0</statut_donnee_UA><statut_donnee_UA_solaire>0</statut_donnee_UA_solaire>" +
            "<UA_s>2</UA_s><UA_solaire>1.5</UA_solaire><delta_theta_c_ap>5</delta_theta_c_ap><S_capteur>4</S_capteur><n_0>0.8</n_0><b1>3.5</b1><bu>0.05</bu><b2>0.015</b2>" +
            "<Ue>0.2</Ue><Ui>0.2</Ui><f_aux>0.5</f_aux><type_appoint>0</type_appoint><Type_PAC>1</Type_PAC><Solaire_direct>0</Solaire_direct>" +
            "</T5_BralaVio_Selbevo>";

        const string Boucle =
            "<T5_BralaVio_Boucle_Solaire_Selbevo><Index>2</Index><Name>Selbevo solaire</Name><Alpha>0</Alpha><Beta>45</Beta></T5_BralaVio_Boucle_Solaire_Selbevo>";

        /// <summary>
        /// June noon inputs with day-of-year 170, wind and sky temperature. Only T_Simul changes
        /// between hours.
        /// </summary>
        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 12 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Juin },
            { RT_Types_SortiesCalendrier.Jour_annee, 170 }, { RT_Types_SortiesClimat.Hs, 60.0 }, { RT_Types_SortiesClimat.As, 0.0 }, { RT_Types_SortiesClimat.Vent, 2.0 },
            { RT_Types_SortiesClimat.Temp_Ciel, 10.0 }, { RT_Types_SortiesClimat.Theta_ext, 20.0 }, { RT_Types_SortiesClimat.Teau, 12.0 },
        };

        /// <summary>
        /// A 3000 W gas backup serving hot water only. The hourly test expects nothing to be booked
        /// as gas.
        /// </summary>
        readonly Generateur appoint = new Generateur { Puissance = 3000.0, Energie = RT_Types_Energies.Gaz, Fonction = RT_Types_Fonctionnements_Generateur.ECS };

        /// <summary>
        /// Data and the generator list are set before the inputs and Initialise, and Theta_amb
        /// after Initialise.
        /// </summary>
        IMoteur_Production_Stockage_Extension Moteur(IMoteur_Generateur boucle)
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> { new Assemblage(boucle), appoint };
            PluginHost.Entrees(moteur, entrees);
            moteur.Initialise();
            moteur.Theta_amb = 20.0;
            return moteur;
        }

        /// <summary>
        /// This loop is tilted 45°, unlike the 30° element in the loop's own tests. The irradiance
        /// is fixed after Initialise.
        /// </summary>
        IMoteur_Generateur_Extension CreeBoucle(double irradiance)
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Boucle);
            IMoteur_Generateur_Extension boucle = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            boucle.Data = data;
            boucle.Initialise();
            ((IMoteur_Boucle_Solaire)boucle).Isr_star = irradiance;
            return boucle;
        }

        [Fact]
        public void Project_element_reads_as_the_Selbevo_data()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);

            Assert.Equal("T5_BralaVio_Selbevo.T5_BralaVio_Selbevo_Data", data.GetType().FullName);
            // PluginHost.Lit reads the named value from the data object, and it must come back as
            // the 200 l given in Xml.
            Assert.Equal(200.0, (double)PluginHost.Lit(data, "V_tot_sol"));
        }

        [Fact]
        public void Heat_pump_and_pumps_run_on_electricity_and_the_sun_lowers_what_they_use()
        {
            double[] electricite = new double[2];
            int n = 0;
            foreach (double irradiance in new[] { 0.0, 800.0 })
            {
                IMoteur_Production_Stockage_Extension moteur = Moteur(CreeBoucle(irradiance));
                for (int heure = 0; heure < 4; heure++)
                {
                    entrees[RT_Types_SortiesCalendrier.T_Simul] = heure;
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    // Every hour must deliver some heat in both the sunless and the sunny run.
                    Assert.True(moteur.Run_Ecs(2000.0, 45.0, 1.0) > 0.0);
                    // The heat pump's consumption and the auxiliaries are booked as electricity;
                    // the gas backup is not needed.
                    Assert.Equal(moteur.Q_cons + moteur.Waux_Pro, moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
                    Assert.Equal(0.0, moteur.Q_Cef_Ecs[RT_Types_Energies.Gaz]);
                    electricite[n] += moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite];
                }
                n++;
            }
            // Over four hours, the sunny run must use strictly less electricity in total.
            Assert.True(electricite[1] < electricite[0], electricite[1] + " < " + electricite[0]);
        }

        [Fact]
        public void Storage_refuses_a_solar_loop_other_than_the_Selbevo_one()
        {
            // A plain 500 W Generateur replaces the Selbevo loop. Only Run_Ecs is expected to
            // throw.
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 500.0 });

            moteur.Init_OnNewHour(null, EventArgs.Empty);

            Assert.Throws<ArgumentException>(() => moteur.Run_Ecs(2000.0, 45.0, 1.0));
        }

        [Fact]
        public void RunRT2012_run_of_the_example_house_heats_its_hot_water_with_less_electricity_than_the_heat_drawn()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_BralaVio_Selbevo.xml");
            // BatimentParM2 gives both figures per m², so need and consumption are compared on the
            // same basis.
            double besoin = PluginHost.BatimentParM2(sortie, "O_B_Ecs_annuel");
            double electricite = PluginHost.BatimentParM2(sortie, "O_Cef_ecs_annuel");

            // The heat pump drawing on the solar collectors covers the draw-off and the tank's
            // losses with less electricity than the hot water it gives.
            Assert.True(besoin > 0.0);
            // Consumption must be positive and strictly below the need, and the message shows both
            // values.
            Assert.True(electricite > 0.0 && electricite < besoin, electricite + " < " + besoin);
        }
    }
}
