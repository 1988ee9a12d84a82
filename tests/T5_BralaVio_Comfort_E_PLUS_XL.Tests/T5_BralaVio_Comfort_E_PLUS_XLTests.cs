/*
 * Tests for the Comfort E PLUS storage plugin, with a Fenravia loop and a gas backup as its
 * generators. Moteur builds the storage engine and gives it both generators. It feeds in the
 * calendar and climate inputs from entrees, initialises the engine and sets Theta_amb. CreeBoucle
 * builds the loop engine with a fixed irradiance. The storage engine and the assertions share the
 * appoint instance: after each Run_Ecs the tests read its Q_fou and Q_cons. The hourly tests
 * change entrees to move T_Simul forward before each hour. One test runs the example house through
 * the whole calculation.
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

namespace T5_BralaVio_Comfort_E_PLUS_XL.Tests
{
    public class T5_BralaVio_Comfort_E_PLUS_XLTests
    {
        // A Comfort E PLUS CESI: one PS800-E buffer tank, a FWM 15i fresh-water module, an SLM50HE
        // solar module with 2 SK500N collectors (the Fenravia loop) and a gas backup.
        const string Xml =
            "<T5_BralaVio_Comfort_E_PLUS_XL><Index>12</Index><Name>Comfort E PLUS</Name><Rdim>1</Rdim><Idpriorite_Ecs>1</Idpriorite_Ecs><Idpriorite_Ch>1</Idpriorite_Ch>" +
            "<Theta_max_av_IGen>80</Theta_max_av_IGen><Id_pos_gen>1</Id_pos_gen><type_res_inter_gr_ecs>0</type_res_inter_gr_ecs><L_vc_prim_bcl_e>0</L_vc_prim_bcl_e><L_hvc_prim_bcl_e>0</L_hvc_prim_bcl_e>" +
            "<U_prim_e>0.3</U_prim_e><b_therm>0.5</b_therm><Type_systeme_choisi>1</Type_systeme_choisi><Configuration_choisie>0</Configuration_choisie><Type_module_FWM>2</Type_module_FWM>" +
            "<U_ballon_FWM>0.2</U_ballon_FWM><L_ballon_FWM>1</L_ballon_FWM><L_FWM_ballon>1</L_FWM_ballon><Nb_modFWM_boucl>1</Nb_modFWM_boucl><Reference_capteurs>0</Reference_capteurs><Nb_capteurs>2</Nb_capteurs>" +
            "<Ue>0.2</Ue><Ui>0.2</Ui><Le_aller>5</Le_aller><Le_retour>5</Le_retour><Li_aller>5</Li_aller><Li_retour>5</Li_retour><K_theta>0.9</K_theta><Type_module_SLM>0</Type_module_SLM>" +
            "<U_ballon_SLM>0.2</U_ballon_SLM><L_ballon_SLM>1</L_ballon_SLM><L_SLM_ballon>1</L_SLM_ballon><Reference_ballon>0</Reference_ballon><Nb_ballons>1</Nb_ballons><Zone_retour_gen>0</Zone_retour_gen>" +
            "<theta_c_ap>60</theta_c_ap><delta_theta_c_ap>5</delta_theta_c_ap><Type_gestion_appoint>0</Type_gestion_appoint><Tretour_ch>30</Tretour_ch><delta_Tchauf_on>2</delta_Tchauf_on><delta_Tchauf_off>2</delta_Tchauf_off>" +
            "</T5_BralaVio_Comfort_E_PLUS_XL>";

        const string Boucle =
            "<T5_BralaVio_BoucleSolaire_Fenravia><Index>1</Index><Name>Fenravia</Name><Alpha>0</Alpha><Beta>45</Beta><Rdim>1</Rdim></T5_BralaVio_BoucleSolaire_Fenravia>";

        /// <summary>
        /// The inputs describe a fixed June noon: sun at 60° height and 0° azimuth, 20 °C outside
        /// and 12 °C mains water. Only T_Simul changes, and the hourly loop sets it. xUnit creates
        /// a new class instance for each test, so this change does not carry over to other tests.
        /// </summary>
        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 12 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Juin },
            { RT_Types_SortiesCalendrier.Jour_Mois, 20 }, { RT_Types_SortiesClimat.Hs, 60.0 }, { RT_Types_SortiesClimat.As, 0.0 },
            { RT_Types_SortiesClimat.Theta_ext, 20.0 }, { RT_Types_SortiesClimat.Teau, 12.0 },
        };

        /// <summary>
        /// A 6000 W gas backup serving both heating and hot water. The tests check the storage
        /// output and the gas booking against its Q_fou and Q_cons.
        /// </summary>
        readonly Generateur appoint = new Generateur { Puissance = 6000.0, Energie = RT_Types_Energies.Gaz, Fonction = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS };

        /// <summary>
        /// Data and the generator list are set before PluginHost.Entrees and Initialise, and
        /// Theta_amb is set only after Initialise.
        /// </summary>
        IMoteur_Production_Stockage_Extension Moteur(IMoteur_Generateur boucle)
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            // The solar loop is placed first, wrapped in Assemblage, and the backup second.
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> { new Assemblage(boucle), appoint };
            PluginHost.Entrees(moteur, entrees);
            moteur.Initialise();
            moteur.Theta_amb = 20.0;
            return moteur;
        }

        /// <summary>
        /// Isr_star is set after Initialise and the tests never change it, so the loop keeps the
        /// same irradiance for every hour.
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
        public void RunRT2012_heats_the_hot_water_of_the_example_house_through_the_buffer()
        {
            // Exemples/Titre_V/T5_BralaVio_Comfort_E_PLUS_XL.xml: the CESI above (800 l buffer, fresh-water
            // and solar modules) with the Fenravia loop as its base and a 3 kW electric back-up, in a
            // house of 132.5 m² SHON_RT.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_BralaVio_Comfort_E_PLUS_XL.xml");
            // Single throws unless the output holds exactly one building.
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            // The backup's annual heat is divided by the house's 132.5 m² so it can be compared
            // with the per-m² building figures. Single throws if no generator, or more than one,
            // has that name.
            double appoint = (double)sortie.Descendants("Sortie_Generateur")
                .Single(generateur => (string)generateur.Element("Name") == "Résistance d'appoint").Element("Q_fou_3_postes") / 132.5;
            double electricite = (double)batiment.Element("O_Cef_ecs_annuel");
            // The buffer's losses come on top of the need, and the hot-water electricity is the
            // back-up's heat plus the modules' pumps.
            Assert.True(appoint > (double)batiment.Element("O_B_Ecs_annuel"));
            // Requiring electricity to exceed the backup's heat shows the modules' pumps are added
            // on top of that heat.
            Assert.True(electricite > appoint, electricite + " > " + appoint);
        }

        [Fact]
        public void Once_the_buffer_has_warmed_the_sun_cuts_what_the_backup_is_asked_for()
        {
            // Slot 0 collects the backup heat with no sun and slot 1 with 800 of irradiance. n
            // moves on after each run.
            double[] appele = new double[2];
            int n = 0;
            foreach (double irradiance in new[] { 0.0, 800.0 })
            {
                IMoteur_Production_Stockage_Extension moteur = Moteur(CreeBoucle(irradiance));
                // Ten hours give the buffer time to warm before the two runs are compared.
                for (int heure = 0; heure < 10; heure++)
                {
                    entrees[RT_Types_SortiesCalendrier.T_Simul] = heure;
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    double fourni = moteur.Run_Ecs(2000.0, 45.0, 1.0);
                    // Each hour the storage must report exactly what the backup supplied, to six
                    // decimals.
                    Assert.Equal(appoint.Q_fou, fourni, 6);
                    appele[n] += appoint.Q_fou;
                    // The gas and electricity bookings are only checked from the second hour on.
                    if (heure > 0)
                    {
                        // Gas is what the backup burnt; electricity is the modules' pumps.
                        Assert.Equal(appoint.Q_cons, moteur.Q_Cef_Ecs[RT_Types_Energies.Gaz], 6);
                        Assert.Equal(moteur.Waux_Pro, moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
                    }
                }
                n++;
            }
            // The sun must cut the ten-hour backup heat by more than 500. For example, if
            // appele[0] were 12000, appele[1] would have to be below 11500.
            Assert.True(appele[1] < appele[0] - 500.0, appele[1] + " < " + appele[0] + " - 500");
        }

        [Fact]
        public void Storage_refuses_a_solar_loop_other_than_the_Fenravia_one()
        {
            // A plain 500 W Generateur takes the place of the Fenravia loop. Initialise accepts
            // it; the ArgumentException is expected only once Run_Ecs runs for the hour.
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 500.0 });

            moteur.Init_OnNewHour(null, EventArgs.Empty);

            Assert.Throws<ArgumentException>(() => moteur.Run_Ecs(2000.0, 45.0, 1.0));
        }
    }
}
