/*
 * Tests for the apartment-module distribution plugin, run against a hot-water-only loop and a
 * mixed loop. They check how project XML is read into data objects, run single hours of the
 * engines, and read back a full example calculation per m². Each engine test follows the same
 * order: read the data, build the engine with PluginHost.Moteur, assign Data, pass climate and
 * calendar inputs through PluginHost.Entrees, attach group collections built with Faux<T>.Cree,
 * then call Init_OnNewHour. The mixed-loop tests repeat one setup and change only the XML or the
 * hours they run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Elvilio_ModuleAppartement.Tests
{
    /// <summary>
    /// The class keeps no state of its own. Every test builds its own data and engine from XML
    /// strings or from an example project file.
    /// </summary>
    public class ModuleAppartementTests
    {
        // Four apartment modules on a 60 °C loop: 40 m in the heated volume and 10 m of
        // service ducts at 0.3 W/(m.K), a 60 W circulator at constant speed.
        const string Xml =
            "<T5_Elvilio_ModuleAppartement_ECS_Seul><Index>15</Index><Name>Modules</Name><Is_Maintenir_Temp_Reseau>0</Is_Maintenir_Temp_Reseau>" +
            "<Id_Regulation_Circ>1</Id_Regulation_Circ><Statut_Donnees_Echangeur_ECS>0</Statut_Donnees_Echangeur_ECS><Theta_In_Prim_Nom>60</Theta_In_Prim_Nom>" +
            "<Nb_Mod>4</Nb_Mod><U_ECS>0.2</U_ECS><L_ECS>2</L_ECS><P_Aux_Fct>5</P_Aux_Fct><P_Aux_Arret>1</P_Aux_Arret><q_Nom>1</q_Nom>" +
            "<L_Vc>40</L_Vc><L_H_Vc>0</L_H_Vc><L_Vc_gaine_MTA>10</L_Vc_gaine_MTA><L_H_Vc_gaine_MTA>0</L_H_Vc_gaine_MTA><P_Aux>60</P_Aux>" +
            "<U_Moy_Vc>0.3</U_Moy_Vc><U_Moy_H_Vc>0.3</U_Moy_H_Vc><q_Resid>0.1</q_Resid></T5_Elvilio_ModuleAppartement_ECS_Seul>";

        /// <summary>
        /// The same plugin answers two entry points, one per loop kind. Each element name must come
        /// back as its own data class. The mixed element here carries only Index and Name, which is
        /// enough for the type checks.
        /// </summary>
        [Fact]
        public void Project_elements_read_as_the_module_distributions()
        {
            NORBEMEX_Data_Distribution_Intergroupe_ECS ecs = (NORBEMEX_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml);
            object mixte = PluginHost.Read("ObtientTypeDataDistributionIntergroupeMixte",
                "<T5_Elvilio_ModuleAppartement_Mixte><Index>16</Index><Name>Modules mixtes</Name></T5_Elvilio_ModuleAppartement_Mixte>");

            Assert.Equal("T5_Elvilio_ModuleAppartement.ModuleAppartementRT2012ECSData", ecs.GetType().FullName);
            // The unboxing cast to double only succeeds if Nb_Mod is stored as a double, so this
            // also pins its type.
            Assert.Equal(4.0, (double)PluginHost.Lit(ecs, "Nb_Mod"));
            Assert.Equal("T5_Elvilio_ModuleAppartement.ModuleAppartementRT2012MixteData", mixte.GetType().FullName);
            // The mixed data must expose the mixed-network extension interface, not just have the
            // expected class name.
            Assert.IsAssignableFrom<IData_Distribution_Intergroupe_Mixte_Extension>(mixte);
        }

        /// <summary>
        /// Hot-water-only loop, single hour, no draw-off. Initialise is called before the inputs
        /// are passed in this test.
        /// </summary>
        [Fact]
        public void Without_draw_off_the_loop_stays_at_its_supply_temperature_and_loses_heat()
        {
            NORBEMEX_Data_Distribution_Intergroupe_ECS data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Xml);
            IMoteur_Distribution_Intergroupe_ECS_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_ECS_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesClimat.Teau, 10.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 },
                { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier }, { RT_Types_SortiesCalendrier.Jour_Mois, 1 },
            };
            PluginHost.Entrees(moteur, entrees);
            // One group asks 55 °C with zero power and 24 zero hourly draws, so the loop carries
            // only its residual flow.
            IMoteur_Distribution_Groupe_ECS groupe = Faux<IMoteur_Distribution_Groupe_ECS>.Cree(new Dictionary<string, object>
            {
                { "theta_2nd_e", 55.0 }, { "Phi_Sys_2nd_Ecs", 0.0 }, { "i_ecs", new double[24] },
            });
            moteur.Dist_Second_ECS_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_ECS_Collection, IMoteur_Distribution_Groupe_ECS>(new[] { groupe });

            // T_Simul is set on the same dictionary given to PluginHost.Entrees, after that call.
            // Value 0 makes this the first hour of the run.
            entrees[RT_Types_SortiesCalendrier.T_Simul] = 0;
            moteur.Init_OnNewHour(null, EventArgs.Empty);
            // Init_OnNewHour comes before Run, matching the order used throughout these engine
            // tests.
            moteur.Run();

            // Only the residual flow runs, at the 60 °C supply, from the first hour on:
            // 0.3 × (40 + 10) × (60 - 20).
            Assert.Equal(60.0, moteur.theta_moy_prim_e, 9);
            // With 40 m plus 10 m at 0.3 W/(m.K) and a 60 °C loop against 20 °C, the loss is 0.3 ×
            // 50 × 40 = 600 W.
            Assert.Equal(0.3 * 50.0 * 40.0, moteur.phi_pertes_vc_prim_e, 9);
            // The circulator's full 60 W is booked even though nothing is drawn.
            Assert.Equal(60.0, moteur.W_aux_e, 9);
        }

        /// <summary>
        /// Runs twice. With status 0 the heating exchanger uses its default data; with 1 it uses
        /// the declared a_CH, b_CH and c_CH of 0, 0.1 and 0. Both runs must meet the same bounds.
        /// </summary>
        [Theory]
        [InlineData("0")]
        [InlineData("1")]
        public void Indirect_mixed_network_heats_through_its_heating_exchanger(string statutEchangeurChauffage)
        {
            // One module on an indirect mixed loop, the hot water exchanger by default, the heating
            // one by default (0) or declared (1) at 0.1 W/K per W; 10 kW of heating asked by
            // one group (45/35 °C, 0.86 m3/h), no hot water draw.
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeMixte",
                "<T5_Elvilio_ModuleAppartement_Mixte><Index>16</Index><Name>Modules mixtes</Name><Id_Fonction>3</Id_Fonction><Id_Position>1</Id_Position>" +
                "<Is_prod_ECS_CH>1</Is_prod_ECS_CH><Id_Regulation_Circ>1</Id_Regulation_Circ><Statut_Donnees_Echangeur_ECS>0</Statut_Donnees_Echangeur_ECS>" +
                "<Statut_Donnees_Echangeur_CH>" + statutEchangeurChauffage + "</Statut_Donnees_Echangeur_CH>" +
                "<a_CH>0</a_CH><b_CH>0.1</b_CH><c_CH>0</c_CH><Theta_In_Prim_Nom>60</Theta_In_Prim_Nom><Nb_Mod>1</Nb_Mod><q_Nom>1</q_Nom>" +
                "<q_Resid>0.1</q_Resid><Delta_reseau_mixte_maintien_temperature>5</Delta_reseau_mixte_maintien_temperature></T5_Elvilio_ModuleAppartement_Mixte>");
            // Gives the heating regulation one secondary group's data. This is set before
            // PluginHost.Moteur builds the engine from this data.
            data.Ges_Reg_Primaire_Chaud = Faux<NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud>.Cree(new Dictionary<string, object>
            {
                { "Dist_Second_Chaud_Collection", new List<NORBEMEX_Data_Distribution_Groupe_Chaud> { Faux<NORBEMEX_Data_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object>()) } },
            });
            IMoteur_Distribution_Intergroupe_Mixte_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_Mixte_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Distribution_Intergroupe_Mixte)data;
            PluginHost.Entrees(moteur, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesClimat.Teau, 10.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 }, { RT_Types_SortiesCalendrier.T_Simul, 0 },
            });
            // The test drives the heating part of the mixed engine directly, not the mixed
            // engine's own hour.
            IMoteur_Distribution_Intergroupe_Chaud_Extension chaud = moteur.Distrib_Intergp_Chaud;
            // The heating part receives the same data object that was read as mixed data, viewed
            // as intergroup heating data.
            chaud.Data = data;
            // List_Gr gets a single entry, 1; one heating group is attached below.
            chaud.List_Gr = new List<int> { 1 };
            // 10 kW is asked of the primary. This is the lower bound later checked on
            // Phi_Sys_Prim.
            chaud.Ges_Reg_Primaire_Chaud.Phi_ds_req = 10000.0;
            // 0.86 m3/h across 45 to 35 °C carries about 1.163 × 0.86 × 10 ≈ 10 kW, consistent
            // with the 10 kW asked.
            IMoteur_Gestion_Regulation_Groupe_Chaud regulation = Faux<IMoteur_Gestion_Regulation_Groupe_Chaud>.Cree(new Dictionary<string, object>
            {
                { "Qeff", 0.86 }, { "Theta_Depart_2nd", 45.0 }, { "Theta_Retour_2nd", 35.0 }, { "Mod_pertes", 1.0 },
            });
            IMoteur_Distribution_Groupe_Chaud groupe = Faux<IMoteur_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object> { { "Gestion_Regulation_Chaud", regulation } });
            chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_Chaud_Collection, IMoteur_Distribution_Groupe_Chaud>(new[] { groupe });
            // The hot-water group again has zero power and zero hourly draws, so only heating
            // loads the loop.
            IMoteur_Distribution_Groupe_ECS ecs = Faux<IMoteur_Distribution_Groupe_ECS>.Cree(new Dictionary<string, object>
            {
                { "theta_2nd_e", 55.0 }, { "Phi_Sys_2nd_Ecs", 0.0 }, { "i_ecs", new double[24] },
            });
            // The hot-water group is attached to the mixed engine's hot-water part, so that part
            // also has a group to read during the hour.
            moteur.Distrib_Intergp_ECS.Dist_Second_ECS_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_ECS_Collection, IMoteur_Distribution_Groupe_ECS>(new[] { ecs });

            // Only the heating part's hour is started. The assertions read values computed in this
            // one call.
            chaud.Init_OnNewHour(null, EventArgs.Empty);

            // The heating curve gives the exchanger a conductance, so the loop's mean
            // temperature and the energy asked of the primary are numbers, the energy at least 10 kW.
            Assert.InRange(chaud.Theta_moy, 35.0, 75.0);
            // The primary must supply at least the 10 kW asked. The upper bound leaves room for
            // losses and the hot-water side without fixing their size.
            Assert.InRange(chaud.Phi_Sys_Prim, 10000.0, 20000.0);
        }

        /// <summary>
        /// Checks that duct losses follow the hour's own mean primary temperature rather than a
        /// fixed one. The XML declares only 10 m of ducts in service ducts.
        /// </summary>
        [Fact]
        public void Heating_hour_counts_its_duct_losses_at_that_hour_s_mean_primary_temperature()
        {
            // One module on an indirect mixed loop with 10 m of service ducts in the heated volume
            // at 0.3 W/(m.K) and no other pipe; 10 kW of heating asked by one group (45/35 °C,
            // 0.86 m3/h), no hot water draw, on the first hour of the run.
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeMixte",
                "<T5_Elvilio_ModuleAppartement_Mixte><Index>16</Index><Name>Modules mixtes</Name><Id_Fonction>3</Id_Fonction><Id_Position>1</Id_Position>" +
                "<Is_prod_ECS_CH>1</Is_prod_ECS_CH><Id_Regulation_Circ>1</Id_Regulation_Circ><Statut_Donnees_Echangeur_ECS>0</Statut_Donnees_Echangeur_ECS>" +
                "<Statut_Donnees_Echangeur_CH>0</Statut_Donnees_Echangeur_CH><Theta_In_Prim_Nom>60</Theta_In_Prim_Nom><Nb_Mod>1</Nb_Mod><q_Nom>1</q_Nom>" +
                "<q_Resid>0.1</q_Resid><Delta_reseau_mixte_maintien_temperature>5</Delta_reseau_mixte_maintien_temperature>" +
                "<L_Vc_gaine_MTA>10</L_Vc_gaine_MTA><U_Moy_Vc>0.3</U_Moy_Vc></T5_Elvilio_ModuleAppartement_Mixte>");
            data.Ges_Reg_Primaire_Chaud = Faux<NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud>.Cree(new Dictionary<string, object>
            {
                { "Dist_Second_Chaud_Collection", new List<NORBEMEX_Data_Distribution_Groupe_Chaud> { Faux<NORBEMEX_Data_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object>()) } },
            });
            IMoteur_Distribution_Intergroupe_Mixte_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_Mixte_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Distribution_Intergroupe_Mixte)data;
            PluginHost.Entrees(moteur, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesClimat.Teau, 10.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 }, { RT_Types_SortiesCalendrier.T_Simul, 0 },
            });
            IMoteur_Distribution_Intergroupe_Chaud_Extension chaud = moteur.Distrib_Intergp_Chaud;
            chaud.Data = data;
            chaud.List_Gr = new List<int> { 1 };
            chaud.Ges_Reg_Primaire_Chaud.Phi_ds_req = 10000.0;
            IMoteur_Gestion_Regulation_Groupe_Chaud regulation = Faux<IMoteur_Gestion_Regulation_Groupe_Chaud>.Cree(new Dictionary<string, object>
            {
                { "Qeff", 0.86 }, { "Theta_Depart_2nd", 45.0 }, { "Theta_Retour_2nd", 35.0 }, { "Mod_pertes", 1.0 },
            });
            IMoteur_Distribution_Groupe_Chaud groupe = Faux<IMoteur_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object> { { "Gestion_Regulation_Chaud", regulation } });
            chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_Chaud_Collection, IMoteur_Distribution_Groupe_Chaud>(new[] { groupe });
            IMoteur_Distribution_Groupe_ECS ecs = Faux<IMoteur_Distribution_Groupe_ECS>.Cree(new Dictionary<string, object>
            {
                { "theta_2nd_e", 55.0 }, { "Phi_Sys_2nd_Ecs", 0.0 }, { "i_ecs", new double[24] },
            });
            moteur.Distrib_Intergp_ECS.Dist_Second_ECS_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_ECS_Collection, IMoteur_Distribution_Groupe_ECS>(new[] { ecs });

            chaud.Init_OnNewHour(null, EventArgs.Empty);

            // The ducts lose 0.3 × 10 × (mean - 20 °C), the mean being this hour's.
            Assert.InRange(chaud.Theta_moy, 35.0, 75.0);
            // The check is exact to 9 decimals against the mean read back. For example, a mean of
            // 50 °C would give 0.3 × 10 × 30 = 90 W.
            Assert.Equal(0.3 * 10.0 * (chaud.Theta_moy - 20.0), chaud.Phi_Pertes_Vc, 9);
        }

        /// <summary>
        /// The loop is set up as in the tests above and run for two identical hours. The first
        /// hour, at T_Simul 0, must give the same mean temperature as the second, at T_Simul 1.
        /// </summary>
        [Fact]
        public void First_hour_returns_the_standby_flow_at_the_supply_less_the_drop_as_later_hours_do()
        {
            // One module on an indirect mixed loop not held in temperature, so its 0.1 m3/h
            // residual flow returns 5 °C under the supply; 10 kW of heating asked by one group
            // (45/35 °C, 0.86 m3/h), no hot water draw, the same over two hours.
            NORBEMEX_Data_Distribution_Intergroupe_Chaud data = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)PluginHost.Read("ObtientTypeDataDistributionIntergroupeMixte",
                "<T5_Elvilio_ModuleAppartement_Mixte><Index>16</Index><Name>Modules mixtes</Name><Id_Fonction>3</Id_Fonction><Id_Position>1</Id_Position>" +
                "<Is_prod_ECS_CH>1</Is_prod_ECS_CH><Id_Regulation_Circ>1</Id_Regulation_Circ><Statut_Donnees_Echangeur_ECS>0</Statut_Donnees_Echangeur_ECS>" +
                "<Statut_Donnees_Echangeur_CH>0</Statut_Donnees_Echangeur_CH><Theta_In_Prim_Nom>60</Theta_In_Prim_Nom><Nb_Mod>1</Nb_Mod><q_Nom>1</q_Nom>" +
                "<q_Resid>0.1</q_Resid><Delta_reseau_mixte_maintien_temperature>5</Delta_reseau_mixte_maintien_temperature></T5_Elvilio_ModuleAppartement_Mixte>");
            data.Ges_Reg_Primaire_Chaud = Faux<NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud>.Cree(new Dictionary<string, object>
            {
                { "Dist_Second_Chaud_Collection", new List<NORBEMEX_Data_Distribution_Groupe_Chaud> { Faux<NORBEMEX_Data_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object>()) } },
            });
            IMoteur_Distribution_Intergroupe_Mixte_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_Mixte_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Distribution_Intergroupe_Mixte)data;
            // The dictionary is kept in a variable so T_Simul can be changed between the two
            // hours.
            Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesClimat.Teau, 10.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 }, { RT_Types_SortiesCalendrier.T_Simul, 0 },
            };
            PluginHost.Entrees(moteur, entrees);
            IMoteur_Distribution_Intergroupe_Chaud_Extension chaud = moteur.Distrib_Intergp_Chaud;
            chaud.Data = data;
            chaud.List_Gr = new List<int> { 1 };
            chaud.Ges_Reg_Primaire_Chaud.Phi_ds_req = 10000.0;
            IMoteur_Gestion_Regulation_Groupe_Chaud regulation = Faux<IMoteur_Gestion_Regulation_Groupe_Chaud>.Cree(new Dictionary<string, object>
            {
                { "Qeff", 0.86 }, { "Theta_Depart_2nd", 45.0 }, { "Theta_Retour_2nd", 35.0 }, { "Mod_pertes", 1.0 },
            });
            IMoteur_Distribution_Groupe_Chaud groupe = Faux<IMoteur_Distribution_Groupe_Chaud>.Cree(new Dictionary<string, object> { { "Gestion_Regulation_Chaud", regulation } });
            chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_Chaud_Collection, IMoteur_Distribution_Groupe_Chaud>(new[] { groupe });
            IMoteur_Distribution_Groupe_ECS ecs = Faux<IMoteur_Distribution_Groupe_ECS>.Cree(new Dictionary<string, object>
            {
                { "theta_2nd_e", 55.0 }, { "Phi_Sys_2nd_Ecs", 0.0 }, { "i_ecs", new double[24] },
            });
            moteur.Distrib_Intergp_ECS.Dist_Second_ECS_Collection = PluginHost.Collection<IMoteur_Distribution_Groupe_ECS_Collection, IMoteur_Distribution_Groupe_ECS>(new[] { ecs });

            // First hour, T_Simul 0. Its mean temperature is saved before the second hour
            // overwrites Theta_moy.
            chaud.Init_OnNewHour(null, EventArgs.Empty);
            double premiere = chaud.Theta_moy;
            // Only the hour index changes. Climate, demand and groups stay the same, so any
            // difference would come from first-hour handling.
            entrees[RT_Types_SortiesCalendrier.T_Simul] = 1;
            chaud.Init_OnNewHour(null, EventArgs.Empty);

            // The two means must agree to 9 decimals.
            Assert.Equal(chaud.Theta_moy, premiere, 9);
        }

        /// <summary>
        /// Runs the whole example project and checks per-m² building results against the loop's
        /// losses and its circulator.
        /// </summary>
        [Fact]
        public void Run_of_the_example_charges_the_loop_and_its_circulator_to_the_house()
        {
            // The house's hot water comes from an electric heater, which uses no more than the
            // need: what it uses beyond is the 50 m module loop's losses, and the distribution
            // auxiliaries are the loop's 60 W constant-speed circulator, running all year
            // (60 W × 8760 h over 132.5 m², 3.97 kWh/m²).
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_Elvilio_ModuleAppartement.xml");
            // Need and consumption are both read through PluginHost.BatimentParM2, so they are
            // compared on the same basis.
            double besoin = PluginHost.BatimentParM2(sortie, "O_B_Ecs_annuel"), ecs = PluginHost.BatimentParM2(sortie, "O_Cef_ecs_annuel");

            // Consumption must exceed need by more than 1 kWh/m². That margin is put down to the
            // 50 m loop's losses.
            Assert.True(ecs > besoin + 1.0, ecs + " <= " + besoin + " + 1");
            // 60 W × 8760 h = 525.6 kWh, divided by 132.5 m² gives about 3.97 kWh/m², inside the
            // 3.9 to 4.0 range.
            Assert.InRange(PluginHost.BatimentParM2(sortie, "O_Cef_aux_distribution_annuel"), 3.9, 4.0);
        }
    }
}
