using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Elvilio_TELDATIA_Prod_sto.Tests
{
    public class T5_Elvilio_TELDATIA_Prod_stoTests
    {
        // A 200 l tank (four zones of 50 l, starting at 50 °C), certified UA 2 W/K, no electric backup.
        const string Xml =
            "<T5_Elvilio_TELDATIA_Prod_sto><Index>2</Index><Name>Ballon TELDATIA</Name><Rdim>1</Rdim><Idpriorite_Ecs>1</Idpriorite_Ecs>" +
            "<V_tot>200</V_tot><Valeur_Certifiee_Justifiee_Defaut>2</Valeur_Certifiee_Justifiee_Defaut><UA_S>2</UA_S><Theta_Max>65</Theta_Max>" +
            "<type_gest_th_base>0</type_gest_th_base><Statut_Delta_Theta_Base>1</Statut_Delta_Theta_Base><Delta_Theta_base>5</Delta_Theta_base><z_reg_base>1</z_reg_base>" +
            "<Statut_faux>1</Statut_faux><f_aux>0.5</f_aux><type_gest_th_appoint>0</type_gest_th_appoint><Statut_Delta_Theta_Appoint>1</Statut_Delta_Theta_Appoint>" +
            "<Delta_Theta_appoint>5</Delta_Theta_appoint><z_appoint>2</z_appoint><z_reg_appoint>1</z_reg_appoint><Appoint_elec>0</Appoint_elec>" +
            "</T5_Elvilio_TELDATIA_Prod_sto>";

        // 085's heat-pump water heater, the one generator this tank accepts as its base.
        const string Cet =
            "<T5_Elvilio_TELDATIA_CET><Index>1</Index><Name>CET</Name><Idpriorite_Ecs>1</Idpriorite_Ecs>" +
            "<theta_max_source>25</theta_max_source><Gest_2nd_Ch>2</Gest_2nd_Ch>" +
            "<Statut_Val_Pivot_Ecs>3</Statut_Val_Pivot_Ecs><Val_Pabs_Ecs>2</Val_Pabs_Ecs>" +
            "<Fonctionnement_Compresseur>2</Fonctionnement_Compresseur><Statut_Taux>2</Statut_Taux>" +
            "<Lim_Theta_Ecs>0</Lim_Theta_Ecs><Theta_Max_Av_Ecs>65</Theta_Max_Av_Ecs><Theta_Min_Am_Ecs>5</Theta_Min_Am_Ecs>" +
            "</T5_Elvilio_TELDATIA_CET>";

        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier },
            { RT_Types_SortiesCalendrier.Jour_Mois, 1 }, { RT_Types_SortiesClimat.Theta_ext, 5.0 }, { RT_Types_SortiesClimat.Temp_Base, -7.0 },
            { RT_Types_SortiesClimat.Teau, 10.0 },
        };

        IMoteur_Generateur_Extension CreeCet()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Cet);
            IMoteur_Generateur_Extension cet = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            cet.Data = data;
            PluginHost.Entrees(cet, entrees);
            cet.Initialise();
            return cet;
        }

        IMoteur_Production_Stockage_Extension Moteur(IMoteur_Generateur generateur)
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> { new Assemblage(generateur), new Generateur { Puissance = 2000.0 } };
            PluginHost.Entrees(moteur, entrees);
            moteur.Initialise();
            moteur.Theta_amb = 20.0;
            return moteur;
        }

        [Fact]
        public void RunRT2012_serves_the_hot_water_of_the_example_house_from_the_TELDATIA_tank()
        {
            // Exemples/Titre_V/T5_Elvilio_TELDATIA_Prod_sto.xml: the tank above with 085's CET as its
            // base, in a house of 132.5 m² SHON_RT.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_Elvilio_TELDATIA_Prod_sto.xml");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            double chaleur = (double)sortie.Descendants("Sortie_Generateur")
                .Single(generateur => (string)generateur.Element("Name") == "Chauffe-eau thermodynamique TELDATIA").Element("Q_fou_3_postes");
            double besoin = (double)batiment.Element("O_B_Ecs_annuel");
            // The CET heats the need and the tank's own losses; the tank, with no electric back-up,
            // reports only the CET's electricity, less than the need.
            Assert.True(chaleur / 132.5 > besoin, chaleur / 132.5 + " > " + besoin);
            Assert.InRange((double)batiment.Element("O_Cef_ecs_annuel"), 0.1, besoin);
        }

        [Fact]
        public void Tank_drives_the_heat_pump_water_heater_and_counts_its_own_losses()
        {
            IMoteur_Generateur_Extension cet = CreeCet();
            IMoteur_Production_Stockage_Extension moteur = Moteur(cet);

            for (int heure = 0; heure < 3; heure++)
            {
                entrees[RT_Types_SortiesCalendrier.T_Simul] = heure;
                entrees[RT_Types_SortiesCalendrier.Heure_Legal] = heure;
                cet.Init_OnNewHour(null, EventArgs.Empty);
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                double fourni = moteur.Run_Ecs(heure == 0 ? 0.0 : 1500.0, 45.0, 1.0);

                // What the tank reports is what the CET gave it and consumed.
                Assert.Equal(cet.Q_fou, fourni, 6);
                Assert.Equal(cet.Q_cons, moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
                if (heure == 0)
                    // Losses of the first hour, all four zones at 50 °C in a 20 °C room: 2 W/K × 30 K.
                    Assert.Equal(60.0, moteur.Phi_vc - cet.Phi_vc, 6);
            }
            // The draws of 1500 Wh cool the tank until the CET has to reheat it.
            Assert.True(cet.Q_fou > 0.0);
        }

        [Fact]
        public void Tank_refuses_a_base_generator_other_than_the_TELDATIA_CET()
        {
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 3000.0 });

            moteur.Init_OnNewHour(null, EventArgs.Empty);

            Assert.Throws<ArgumentException>(() => moteur.Run_Ecs(1500.0, 45.0, 1.0));
        }
    }
}
