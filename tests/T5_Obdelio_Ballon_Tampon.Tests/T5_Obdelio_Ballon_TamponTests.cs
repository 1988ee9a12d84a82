using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Obdelio_Ballon_Tampon.Tests
{
    public class T5_Obdelio_Ballon_TamponTests
    {
        // A 200 l buffer tank (four zones of 50 l, starting at 50 °C) in the heated volume,
        // UA 2 W/K (justified), base regulated on zone 1 at 55 °C - 5 K, integrated backup at 50 °C.
        const string Xml =
            "<T5_Obdelio_Ballon_Tampon><Index>13</Index><Name>Ballon tampon</Name><Idpriorite_Ecs>1</Idpriorite_Ecs><Idpriorite_Ch>1</Idpriorite_Ch><Rdim>1</Rdim>" +
            "<id_type>0</id_type><V_tot>200</V_tot><NUT_ecs>8</NUT_ecs><Statut_UA>1</Statut_UA><UA>2</UA><Pos_Sto>1</Pos_Sto><is_base_hiver_seul>0</is_base_hiver_seul>" +
            "<Tc_base>55</Tc_base><dT_base>5</dT_base><Tc_ap>50</Tc_ap><dT_ap>5</dT_ap>" +
            "</T5_Obdelio_Ballon_Tampon>";

        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier }, { RT_Types_SortiesClimat.Teau, 10.0 },
        };

        readonly Generateur baseGaz = new Generateur { Puissance = 5000.0, Energie = RT_Types_Energies.Gaz };
        readonly Generateur appoint = new Generateur { Puissance = 3000.0 };

        IMoteur_Production_Stockage_Extension Moteur()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> { baseGaz, appoint };
            moteur.Initialise();
            PluginHost.Entrees(moteur, entrees);
            moteur.Theta_amb = 20.0;
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_buffer_tank()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);

            Assert.Equal("T5_Obdelio_Ballon_Tampon.T5_Obdelio_Ballon_Tampon_Data", data.GetType().FullName);
            Assert.Equal(200.0, (double)PluginHost.Lit(data, "V_tot"));
            Assert.Equal(RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon, PluginHost.Lit(data, "Statut_UA"));
        }

        [Fact]
        public void Tank_covers_the_draw_then_asks_its_base_for_it_plus_the_reheat_and_the_losses()
        {
            IMoteur_Production_Stockage_Extension moteur = Moteur();

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            Assert.Equal(400.0, moteur.Run_Ecs(400.0, 45.0, 1.0), 6);
            // Losses of the hour, all in the heated volume: 2 W/K × (50 - 20).
            Assert.Equal(60.0, moteur.Phi_vc, 9);
            moteur.Run_Ch(0.0, 45.0, 1.0);

            // Zone 1 fell under 50 °C: the base brings the whole tank to 55 °C, i.e. the 400 Wh
            // drawn, 200 l × 1.1639 Wh/(l.K) × 5 K and the 60 Wh lost, all booked to hot water.
            Assert.Equal(400.0 + 200.0 * 1.163888888888889 * 5.0 + 60.0, baseGaz.Demande_Ecs, 6);
            Assert.Equal(baseGaz.Demande_Ecs, moteur.Q_Cef_Ecs[RT_Types_Energies.Gaz], 6);
        }

        [Fact]
        public void Heating_hour_without_the_hot_water_step_is_refused()
        {
            IMoteur_Production_Stockage_Extension moteur = Moteur();

            moteur.Init_OnNewHour(null, EventArgs.Empty);

            Assert.Throws<ArgumentException>(() => moteur.Run_Ch(1000.0, 45.0, 1.0));
        }

        [Fact]
        public void Run_of_the_example_heats_the_house_and_its_water_from_the_fuel_cell_in_the_tank()
        {
            // The example's 200 l buffer tank, heated by a 1 kW fuel cell (50 % thermal
            // efficiency) with an electric back-up, serves both the radiators (from its zone 3)
            // and the hot water: both burn the cell's gas, the hot water at least its need over
            // the cell's 50 % (the tank's losses come on top).
            XElement batiment = PluginHost.Calcule("Titre_V/T5_Obdelio_Ballon_Tampon.xml").Descendants("Sortie_Batiment_C").Single();
            double besoin = (double)batiment.Element("O_B_Ecs_annuel"), gazEcs = (double)batiment.Element("O_Cef_gaz_imp_ecs_annuel");

            Assert.True((double)batiment.Element("O_Cef_gaz_imp_ch_annuel") > 0.0);
            Assert.True(gazEcs >= besoin / 0.5, gazEcs + " < " + besoin + " / 0.5");
        }
    }
}
