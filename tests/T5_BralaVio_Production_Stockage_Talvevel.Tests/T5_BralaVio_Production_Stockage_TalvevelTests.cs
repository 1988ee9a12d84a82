/*
 * Tests for the Talvevel storage plugin: one tank heated by a Talvevel solar loop and backed by
 * gas. Moteur builds the storage engine from Xml and gives it the loop from CreeBoucle and the
 * appoint generator. It feeds in the inputs from entrees, initialises the engine and sets
 * Theta_amb. The hourly test reads appoint after each Run_Ecs, so the engine and the assertions
 * share that instance. It compares the backup heat asked for with and without sun. The last test
 * shows Initialise rejecting a comfort temperature of 55 °C.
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

namespace T5_BralaVio_Production_Stockage_Talvevel.Tests
{
    public class T5_BralaVio_Production_Stockage_TalvevelTests
    {
        // A CESI: one HPSU Compact 304 tank heated by a 4 m² solar loop (057, "DB") and a gas backup.
        const string Xml =
            "<T5_BralaVio_Production_Stockage_Talvevel><Index>8</Index><Name>Talvevel</Name><Rdim>1</Rdim><Idpriorite_Ecs>1</Idpriorite_Ecs><Idpriorite_Ch>1</Idpriorite_Ch>" +
            "<Id_Fl_Aval>1</Id_Fl_Aval><Id_Fou_Sto>4</Id_Fou_Sto><Theta_max_av_IGen>80</Theta_max_av_IGen>" +
            "<Type_systeme>0</Type_systeme><statut_boucle_solaire>1</statut_boucle_solaire><Reference_ballon>0</Reference_ballon><Nb_ballons>1</Nb_ballons><Is_sto_vc>1</Is_sto_vc>" +
            "<theta_depart_ch>45</theta_depart_ch><statut_donnee_UA>0</statut_donnee_UA><UA_s>2</UA_s><Type_gestion_appoint>0</Type_gestion_appoint><delta_theta_c_ap>5</delta_theta_c_ap>" +
            "<T_confort_ecs>60</T_confort_ecs><Pp_solaire_max>60</Pp_solaire_max><Pp_solaire_min>20</Pp_solaire_min><S_capteur>4</S_capteur><n_0>0.8</n_0><a1>3.5</a1><a2>0.015</a2>" +
            "<Ue>0.2</Ue><Ui>0.2</Ui><Le_aller>5</Le_aller><Le_retour>5</Le_retour><Li_aller>5</Li_aller><Li_retour>5</Li_retour><theta_max_capteurs>120</theta_max_capteurs>" +
            "<theta_regul_solaire>5</theta_regul_solaire><theta_relance_pompe>10</theta_relance_pompe><t_mise_en_service>5</t_mise_en_service><theta_stop_boucle>95</theta_stop_boucle>" +
            "<deb_sol_nom>200</deb_sol_nom><K_theta>0.9</K_theta><V_tot_app>200</V_tot_app><theta_b_max_app>80</theta_b_max_app><statut_donnee_UA_app>0</statut_donnee_UA_app><UA_s_app>2</UA_s_app><z_app>3</z_app>" +
            "</T5_BralaVio_Production_Stockage_Talvevel>";

        const string Boucle =
            "<T5_BralaVio_Boucle_Solaire_Talvevel><Index>1</Index><Name>Talvevel solaire</Name><Alpha>0</Alpha><Beta>45</Beta><Rdim>1</Rdim></T5_BralaVio_Boucle_Solaire_Talvevel>";

        /// <summary>
        /// A fixed June noon with sun at 60° height and 0° azimuth. Only T_Simul changes between
        /// hours.
        /// </summary>
        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 12 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Juin },
            { RT_Types_SortiesCalendrier.Jour_Mois, 20 }, { RT_Types_SortiesClimat.Hs, 60.0 }, { RT_Types_SortiesClimat.As, 0.0 },
            { RT_Types_SortiesClimat.Theta_ext, 20.0 }, { RT_Types_SortiesClimat.Teau, 12.0 },
        };

        /// <summary>
        /// A 6000 W gas backup for heating and hot water. Its Q_fou and Q_cons are checked against
        /// what the storage reports.
        /// </summary>
        readonly Generateur appoint = new Generateur { Puissance = 6000.0, Energie = RT_Types_Energies.Gaz, Fonction = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS };

        /// <summary>
        /// The order is Data, generator list, inputs, then Initialise, with Theta_amb set last.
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
        /// Isr_star is set after Initialise and stays fixed for the whole run.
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
        public void RunRT2012_lets_the_sun_cover_part_of_the_hot_water_of_the_example_house()
        {
            // Exemples/Titre_V/T5_BralaVio_Production_Stockage_Talvevel.xml: the CESI above, for hot water only, with 057's
            // loop as its base and a 3 kW electric back-up.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_BralaVio_Production_Stockage_Talvevel.xml");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            // Only the sign of this total is used, so it is not divided by floor area.
            double appoint = (double)sortie.Descendants("Sortie_Generateur")
                .Single(generateur => (string)generateur.Element("Name") == "Résistance d'appoint").Element("Q_fou_3_postes");
            // The electric back-up heats, yet the hot-water electricity stays below the need: the
            // collectors give the rest.
            Assert.True(appoint > 0.0);
            // Hot-water electricity must be strictly below the need even though the electric
            // backup runs.
            Assert.True((double)batiment.Element("O_Cef_ecs_annuel") < (double)batiment.Element("O_B_Ecs_annuel"));
        }

        [Fact]
        public void Solar_gains_cut_what_the_backup_is_asked_for()
        {
            // Slot 0 collects backup heat with no sun and slot 1 with 800 of irradiance.
            double[] appele = new double[2];
            int n = 0;
            foreach (double irradiance in new[] { 0.0, 800.0 })
            {
                IMoteur_Production_Stockage_Extension moteur = Moteur(CreeBoucle(irradiance));
                // Four hours, with T_Simul running from 0 to 3.
                for (int heure = 0; heure < 4; heure++)
                {
                    entrees[RT_Types_SortiesCalendrier.T_Simul] = heure;
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    double fourni = moteur.Run_Ecs(2000.0, 45.0, 1.0);
                    appele[n] += appoint.Q_fou;
                    // What the tank reports is what its gas backup gave and burnt; electricity is
                    // the solar pump's.
                    Assert.Equal(appoint.Q_fou, fourni, 6);
                    // Gas and electricity bookings are compared only from the second hour on.
                    if (heure > 0)
                    {
                        Assert.Equal(appoint.Q_cons, moteur.Q_Cef_Ecs[RT_Types_Energies.Gaz], 6);
                        Assert.Equal(moteur.Waux_Pro, moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
                    }
                }
                n++;
            }
            // Sun must cut the backup heat by more than a fifth. For example, if appele[0] were
            // 5000, appele[1] would have to be below 4000.
            Assert.True(appele[1] < 0.8 * appele[0], appele[1] + " < 0.8 × " + appele[0]);
        }

        [Fact]
        public void Initialise_refuses_a_comfort_temperature_of_55_degrees_or_less()
        {
            // The Replace only takes effect while Xml holds this exact element text. If it matches
            // nothing, the data keeps 60 and the expected throw does not happen.
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml.Replace("<T_confort_ecs>60</T_confort_ecs>", "<T_confort_ecs>55</T_confort_ecs>"));
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            // A real loop at zero irradiance keeps every setting valid except the comfort
            // temperature.
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> { new Assemblage(CreeBoucle(0.0)), appoint };
            PluginHost.Entrees(moteur, entrees);

            // The ArgumentException is expected from Initialise itself, before any hour runs.
            Assert.Throws<ArgumentException>(() => moteur.Initialise());
        }
    }
}
