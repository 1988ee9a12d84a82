/*
 * Checks the WELVILIN intergroup DHW distribution plugin, which carries a looped network, a
 * storage tank and an ambient-air heat pump in one data element. It reads the project XML, runs
 * the engine for two hours against a fake group to check loop losses and circulator use, and
 * reaches into the tank through reflection to check the exchanger temperature. It also starts the
 * heat pump with no COP table, and runs the shipped example to compare yearly DHW use with the
 * need. The entrees dictionary is shared with the engine, and the test changes its legal hour
 * between steps.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Plugins.Tests;
using Xunit;

namespace WELVILIN.Tests
{
    public class WELVILINTests
    {
        /// <summary>
        /// Builds a table as rows joined by ';', each row holding zeros joined by spaces; for
        /// example Zeros(2, 3) gives "0 0 0;0 0 0".
        /// </summary>
        static string Zeros(int lignes, int colonnes)
        {
            return string.Join(";", Enumerable.Repeat(string.Join(" ", Enumerable.Repeat("0", colonnes)), lignes));
        }

        // A looped network of 20 m in and 10 m out of the heated volume at 0.25 W/(m.K) with a
        // 50 W circulator stopped outside drawing hours; a 200 l tank heated by an ambient-air
        // heat pump on default values, with an electric back-up.
        static readonly string Xml =
            "<T5_ATLANTIC_Distribution_RBT><Index>14</Index><Name>RBT</Name><Lvc_prim_bcl_e>20</Lvc_prim_bcl_e><Lhvc_prim_bcl_e>10</Lhvc_prim_bcl_e>" +
            "<Uprim_e>0.25</Uprim_e><b>1</b><Type_gest_circ_e>1</Type_gest_circ_e><P_circ_e>50</P_circ_e><Pos_Gen>0</Pos_Gen>" +
            "<V_tot>200</V_tot><Statut_faux>Valeur_Par_Defaut</Statut_faux><Valeur_Certifiee_Justifiee_Defaut>Valeur_Par_Defaut_Ballon</Valeur_Certifiee_Justifiee_Defaut><Theta_Max>65</Theta_Max>" +
            "<z_base>1</z_base><z_reg_base>1</z_reg_base><z_ap>1</z_ap><z_reg_ap>1</z_reg_ap>" +
            "<Rdim>1</Rdim><Sys_Thermo_ECS>Pac_air_ambiant_eau</Sys_Thermo_ECS><Statut_donnees>Aucune_Val_Per_Certifiee_ou_Mesuree</Statut_donnees>" +
            "<Statut_val_pivot>Valeur_Par_Defaut</Statut_val_pivot><Theta_Aval_Air_Ambiant_Eau_Ecs>1</Theta_Aval_Air_Ambiant_Eau_Ecs><Theta_Amont_Air_Ambiant_Eau_Ecs>1</Theta_Amont_Air_Ambiant_Eau_Ecs>" +
            "<ValCOP>" + Zeros(7, 6) + "</ValCOP><ValPabs>" + Zeros(7, 6) + "</ValPabs><ValCOR>" + Zeros(7, 6) + "</ValCOR>" +
            "<Statut_Fonctionnement_Continu>Valeur_Par_Defaut</Statut_Fonctionnement_Continu><Statut_Taux>Valeur_Par_Defaut</Statut_Taux><Pngen>2000</Pngen>" +
            "</T5_ATLANTIC_Distribution_RBT>";

        /// <summary>
        /// Outdoor air is at 0 °C and mains water at 10 °C. Heure_Legal is rewritten by the loop
        /// test before each hour.
        /// </summary>
        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesClimat.Theta_ext, 0.0 }, { RT_Types_SortiesClimat.Teau, 10.0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
        };

        [Fact]
        public void Project_element_reads_as_the_WELVILIN_distribution()
        {
            NORBEMEX_Data_Distribution_Intergroupe_ECS data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml);

            Assert.Equal("WELVILIN.WELVILIN_Data", data.GetType().FullName);
            Assert.Equal(RT_Type_Reseau_ECS.T5_ATLANTIC_Distribution_RBT, PluginHost.Lit(data, "Type_Reseau_Intergroupe_ECS"));
            Assert.Equal(20.0, (double)PluginHost.Lit(data, "Lvc_prim_bcl_e"));
        }

        [Fact]
        public void Loop_loses_heat_and_runs_its_circulator_only_in_drawing_hours()
        {
            NORBEMEX_Data_Distribution_Intergroupe_ECS data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml);
            IMoteur_Distribution_Intergroupe_ECS_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_ECS_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            PluginHost.Entrees(moteur, entrees);
            // Gives a one-day draw profile indexed by hour, with drawing only at 7.
            double[] puisage = new double[24];
            puisage[7] = 1.0;
            // Faux creates an IMoteur_Distribution_Groupe_ECS whose named members return these
            // values: a 55 °C secondary temperature, the profile above and 300 W.
            IMoteur_Distribution_Groupe_ECS groupe = Faux<IMoteur_Distribution_Groupe_ECS>.Cree(new Dictionary<string, object>
            {
                { "theta_2nd_e", 55.0 }, { "i_ecs", puisage }, { "Phi_Sys_2nd_Ecs", 300.0 },
            });
            // The collection holds the single fake group, so it is also the warmest group.
            moteur.Dist_Second_ECS_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_ECS_Collection, IMoteur_Distribution_Groupe_ECS>(new[] { groupe });

            // At hour 6 there is no draw, so the loop must have no inside loss and no circulator
            // energy. The asserts after the loop check hour 7.
            foreach (int heure in new[] { 6, 7 })
            {
                entrees[RT_Types_SortiesCalendrier.Heure_Legal] = heure;
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                moteur.Run();
                if (heure == 6)
                {
                    // Zero inside loss at hour 6 shows the loop is counted only in drawing hours,
                    // like the circulator.
                    Assert.Equal(0.0, moteur.phi_pertes_vc_prim_e);
                    Assert.Equal(0.0, moteur.W_aux_e);
                }
            }

            // Supply at the warmest group's 55 °C, return 5 K lower: 52.5 °C mean.
            Assert.Equal(52.5, moteur.theta_moy_prim_e, 9);
            // The inside length sees 20 °C: 0.25 × 20 × (52.5 − 20) = 162.5 W.
            Assert.Equal(0.25 * 20.0 * (52.5 - 20.0), moteur.phi_pertes_vc_prim_e, 9);
            // The outside length sees Theta_ext of 0 °C: 0.25 × 10 × 52.5 = 131.25 W.
            Assert.Equal(0.25 * 10.0 * (52.5 - 0.0), moteur.phi_pertes_hvc_prim_e, 9);
            // The 50 W circulator runs the whole drawing hour.
            Assert.Equal(50.0, moteur.W_aux_e, 9);
            Assert.True(moteur.W_rechauf_e > 0.0);
        }

        [Fact]
        public void Exchanger_over_half_the_tank_sees_the_tank_temperature()
        {
            // Adds an exchanger height of half the tank, inserted just before z_base.
            object data = PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml.Replace("<z_base>", "<hrel_ech_base>0.5</hrel_ech_base><z_base>"));
            // Follows the data's prod_stockage member down to its ballon_sto tank.
            object ballon = PluginHost.Lit(PluginHost.Lit(data, "prod_stockage"), "ballon_sto");
            const BindingFlags interne = BindingFlags.Instance | BindingFlags.NonPublic;
            // Initialize is not public, so it is called through reflection; it fills the tank
            // before the exchanger temperature is asked for.
            ballon.GetType().GetMethod("Initialize", interne).Invoke(ballon, null);

            // The filled tank starts at 54 °C throughout.
            Assert.Equal(54.0, (double)ballon.GetType().GetMethod("calcul_temp_moyenne_echangeur", interne).Invoke(ballon, new object[] { 0 }), 9);
        }

        [Fact]
        public void Ambient_air_heat_pump_without_a_COP_table_starts_on_its_default_one()
        {
            // No ValCOP element: the heat pump keeps the empty table it is built with.
            object data = PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml.Replace("<ValCOP>" + Zeros(7, 6) + "</ValCOP>", ""));
            // The test has no assertion: it passes as long as reading the data, creating the
            // engine and Initialise all complete without throwing.
            IMoteur_Distribution_Intergroupe_ECS_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_ECS_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)data;
            moteur.Initialise();
        }

        [Fact]
        public void Run_of_the_example_adds_the_loop_heater_to_the_houses_hot_water_use()
        {
            // The house's hot water comes from an electric heater, which uses no more than the
            // need; what it uses beyond is the loop heater's heat pump keeping the 30 m loop and
            // its 200 l tank hot. The 50 W circulator runs at most all year (438 kWh over
            // 132.5 m², 3.31 kWh/m²).
            XDocument sortie = PluginHost.Calcule("Titre_V/WELVILIN.xml");
            // Both values are per m² of the building.
            double besoin = PluginHost.BatimentParM2(sortie, "O_B_Ecs_annuel"), ecs = PluginHost.BatimentParM2(sortie, "O_Cef_ecs_annuel");

            // Requires at least 1 kWh/m² of use above the need; the message shows both figures if
            // the check fails.
            Assert.True(ecs > besoin + 1.0, ecs + " <= " + besoin + " + 1");
            // The lower bound of 0.05 requires the circulator to have run for part of the year.
            Assert.InRange(PluginHost.BatimentParM2(sortie, "O_Cef_aux_distribution_annuel"), 0.05, 3.31);
        }
    }
}
