/*
 * Tests for the LiMithra storage plugin, which has its own heat pump and electric backup. Moteur
 * builds the storage engine from Xml and gives it the LiMithra loop from CreeBoucle plus a gas
 * generator. It feeds in the inputs from entrees, initialises the engine and sets Theta_amb. The
 * hourly test runs the same four hours with and without sun. After each hour it checks that gas is
 * never used and adds up the electricity. Another test runs the example house through the whole
 * calculation, and a last one checks that a non-LiMithra loop is rejected.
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

namespace T5_BralaVio_LiMithra.Tests
{
    public class T5_BralaVio_LiMithraTests
    {
        // A 300 l hot-water tank and a 200 l heating tank (certified UA), 4 m² of collectors (the
        // LiMithra loop), a heat pump (certified COP 3 at 1 kW absorbed at 0/35 °C), electric
        // backup in the tank, hot water only; a gas generator stands as the connected backup.
        const string Xml =
            "<T5_BralaVio_LiMithra><Index>12</Index><Name>LiMithra</Name><Rdim>1</Rdim><Id_Fou_Sto>3</Id_Fou_Sto>" +
            "<theta_b_max>60</theta_b_max><theta_b_ch_max>60</theta_b_ch_max><V_tot>300</V_tot><V_tot_ch>200</V_tot_ch><T_consigne_ballon_ch>45</T_consigne_ballon_ch>" +
            "<statut_donnee_UA>0</statut_donnee_UA><statut_donnee_UA_ch>0</statut_donnee_UA_ch><UA_s>2</UA_s><UA_chauffage>1.5</UA_chauffage><delta_theta_c_ap>5</delta_theta_c_ap>" +
            "<Type_gestion_appoint>0</Type_gestion_appoint><P_c>250</P_c><S_capteur>4</S_capteur><n_0>0.8</n_0><b1>3.5</b1><bu>0.05</bu><b2>0.015</b2><Ue>0.2</Ue><Ui>0.2</Ui>" +
            "<deb_sol_nom>200</deb_sol_nom><Pp_solaire_nom>40</Pp_solaire_nom><f_aux>0.5</f_aux><ECS_et_chauffage>0</ECS_et_chauffage><type_appoint>0</type_appoint>" +
            "<Statut_Performances>0</Statut_Performances><COP_pivot>3</COP_pivot><Pabs_pivot>1</Pabs_pivot>" +
            "</T5_BralaVio_LiMithra>";

        const string Boucle =
            "<T5_BralaVio_Boucle_Solaire_LiMithra><Index>1</Index><Name>LiMithra solaire</Name><Alpha>0</Alpha><Beta>45</Beta></T5_BralaVio_Boucle_Solaire_LiMithra>";

        /// <summary>
        /// Same June noon as the other storage tests, plus day-of-year 171, a 2 m/s wind and a 10
        /// °C sky temperature. T_Simul is the only entry the loop changes.
        /// </summary>
        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 12 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Juin },
            { RT_Types_SortiesCalendrier.Jour_annee, 171 }, { RT_Types_SortiesClimat.Hs, 60.0 }, { RT_Types_SortiesClimat.As, 0.0 }, { RT_Types_SortiesClimat.Vent, 2.0 }, { RT_Types_SortiesClimat.Temp_Ciel, 10.0 },
            { RT_Types_SortiesClimat.Theta_ext, 20.0 }, { RT_Types_SortiesClimat.Teau, 12.0 },
        };

        /// <summary>
        /// The gas generator is listed as a connected backup. The tests expect the tank never to
        /// ask it for heat.
        /// </summary>
        readonly Generateur appoint = new Generateur { Puissance = 6000.0, Energie = RT_Types_Energies.Gaz, Fonction = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS };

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
        /// The irradiance is fixed once after Initialise and holds for every hour of a run.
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
        public void RunRT2012_serves_the_hot_water_of_the_example_house_with_less_electricity_than_the_need()
        {
            // Exemples/Titre_V/T5_BralaVio_LiMithra.xml: the storage above with the LiMithra loop as its
            // base and a 3 kW electric back-up.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_BralaVio_LiMithra.xml");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            // Sun and heat pump: the hot-water electricity stays below the need.
            double electricite = (double)batiment.Element("O_Cef_ecs_annuel");
            // InRange with 0.1 margins requires consumption that is strictly positive and at least
            // 0.1 below the annual hot-water need.
            Assert.InRange(electricite, 0.1, (double)batiment.Element("O_B_Ecs_annuel") - 0.1);
        }

        [Fact]
        public void Heat_pump_covers_the_draws_and_uses_less_electricity_in_the_sun()
        {
            // Slot 0 totals electricity with no sun and slot 1 with 800 of irradiance.
            double[] electricite = new double[2];
            int n = 0;
            foreach (double irradiance in new[] { 0.0, 800.0 })
            {
                IMoteur_Production_Stockage_Extension moteur = Moteur(CreeBoucle(irradiance));
                for (int heure = 0; heure < 4; heure++)
                {
                    entrees[RT_Types_SortiesCalendrier.T_Simul] = heure;
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    double fourni = moteur.Run_Ecs(2000.0, 45.0, 1.0);
                    // Each hour's electricity booking is added to the total for the current
                    // irradiance.
                    electricite[n] += moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite];
                    // The tank's own heat pump and electric backup cover the draws: the gas
                    // generator is never asked.
                    Assert.Equal(0.0, appoint.Q_fou);
                    Assert.Equal(0.0, moteur.Q_Cef_Ecs[RT_Types_Energies.Gaz]);
                    // Hours 0 and 1 go unchecked while the tank reaches its setpoint. Hours 2 and
                    // 3 must each give 2074 in both the sunless and the sunny run.
                    if (heure > 1)
                        // Same heat with or without sun once the tank is at its setpoint.
                        Assert.Equal(2074.0, fourni, 6);
                }
                n++;
            }
            // Over four hours with the same delivered heat, the sunny run must use strictly less
            // electricity.
            Assert.True(electricite[1] < electricite[0], electricite[1] + " < " + electricite[0]);
        }

        [Fact]
        public void Storage_refuses_a_solar_loop_other_than_the_LiMithra_one()
        {
            // A plain 500 W Generateur replaces the LiMithra loop. The ArgumentException is
            // expected from Run_Ecs, not from Initialise.
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 500.0 });

            moteur.Init_OnNewHour(null, EventArgs.Empty);

            Assert.Throws<ArgumentException>(() => moteur.Run_Ecs(2000.0, 45.0, 1.0));
        }
    }
}
