/*
 * Computes the heating side of a mixed apartment-module network that also produces domestic hot
 * water, each time Init_OnNewHour is called. It combines three inputs: the hot-water groups of the
 * associated ECS engine, the heating groups held by m_Ges_Reg_Primaire_Chaud, and the settings
 * stored on the parent mixed engine. From these it derives primary flows, exchanger outlet
 * temperatures, module losses, auxiliary consumption and distribution losses. MonObjetParent is
 * cast to ModuleAppartementRE2020MixteMoteur throughout, and several results are written onto that
 * parent as well as onto this engine's own properties. Depending on whether the heating energy
 * term is zero, the final totals are handed to the ECS engine or kept here, and the other side is
 * zeroed. Every intermediate value lives in a field, so the debug writers can emit one
 * tab-separated line or one XML spreadsheet row describing the state left by the last computation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RE2020.T5_Elvilio;


namespace RE2020.Core
{
    /// <summary>
    /// Heating distribution engine for the mixed case. It creates and owns its regulation engine,
    /// but it only refers to the parent engine and to the ECS engine. Init_OnNewHour dereferences
    /// both of those, so both must be in place before it runs. MonObjetParent can only be given
    /// through the two-argument constructor; MonMoteurAssocieECS is assigned directly, as a public
    /// field.
    /// </summary>
    internal class ModuleAppartementRE2020ChaudMoteur : IMoteur_Distribution_Intergroupe_Chaud_Extension
    {

        #region Constructeurs

        /// <summary>
        /// Creates the regulation engine and records the parent object. A data object is created
        /// here only when bMixte is true. With false, Data and Index have nothing to read until a
        /// ModuleAppartementRE2020ChaudData is assigned through the Data setter.
        /// </summary>
        public ModuleAppartementRE2020ChaudMoteur(bool bMixte, object ObjetParent)
        {
            m_Ges_Reg_Primaire_Chaud = new ModuleAppartementRE2020ChaudMoteurGestRegDistribInterGpe();
            // The primary network type of the regulation engine is set to hydraulic distribution
            // on construction. The same assignment appears in the parameterless constructor, so
            // both creation paths start with this type.
            m_Ges_Reg_Primaire_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
            // The finalizer reads this flag and clears the data reference only when the flag is
            // set. That matches the single case in which this constructor created the data object
            // itself.
            DansUneDistribMixte = bMixte;

            if (bMixte)
            {
                _ModuleAppartementChaudRE2020Data = new ModuleAppartementRE2020ChaudData();
            }

            // Stored as object, but Init_OnNewHour and every debug writer cast it to
            // ModuleAppartementRE2020MixteMoteur. A parent of any other type therefore makes those
            // casts throw InvalidCastException on first use.
            MonObjetParent = ObjetParent;
        }


        /// <summary>
        /// Parameterless form. It prepares only the regulation engine and leaves the data object,
        /// the parent reference and the mixed flag at their defaults. The parent is assigned
        /// nowhere else in this class, so the computation and the debug writers need the
        /// two-argument constructor to have been used.
        /// </summary>
        public ModuleAppartementRE2020ChaudMoteur()
        {
            m_Ges_Reg_Primaire_Chaud = new ModuleAppartementRE2020ChaudMoteurGestRegDistribInterGpe();
            m_Ges_Reg_Primaire_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
        }

        /// <summary>
        /// Finalizer run by the garbage collector. It drops the reference to the regulation engine
        /// and, for instances built as mixed, the reference to the data object as well.
        /// </summary>
        ~ModuleAppartementRE2020ChaudMoteur()
        {
            m_Ges_Reg_Primaire_Chaud = null;
            if (DansUneDistribMixte)
            {
                _ModuleAppartementChaudRE2020Data = null;
            }
        }

        #endregion Constructeurs

        #region Attributs privées

        /// <summary>
        /// Coefficients of the exchanger transfer-coefficient polynomial UA = a·P² + b·P + c, where
        /// P is the power per module. The _ecs trio serves the hot-water exchanger in both modes.
        /// The _ch trio is only used by the separate heating exchanger of the indirect mode. With
        /// default exchanger data all six receive the same fixed constants; declared data are
        /// scaled by 0.8.
        /// </summary>
        private double a_ecs;
        private double b_ecs;
        private double c_ecs;
        private double a_ch;
        private double b_ch;
        private double c_ch;
        /// <summary>
        /// Surface used to build H_module. It is reset to 0.8 in each branch just before use, so
        /// its value only matters for the debug output.
        /// </summary>
        private double S_Module;
        /// <summary>
        /// Hot-water flow per module, fixed at 0.72 in both branches. q_ECS is that flow times
        /// Nb_Mod; for example, two modules give 1.44.
        /// </summary>
        private double q_ECS_Mod;
        private double q_ECS;
        /// <summary>
        /// Instantaneous hot-water and heating powers. P_CH is only assigned in the indirect
        /// branch, so after a direct-mode call it still holds the value from the last indirect
        /// call, and the debug rows show that value.
        /// </summary>
        private double P_ECS;
        private double P_CH;
        /// <summary>
        /// Target hot-water temperature: the mean of the groups' theta_2nd_e weighted by their
        /// demand. When no group has demand it falls back to the mains water temperature.
        /// </summary>
        private double Theta_2nd_e;
        /// <summary>
        /// Per-module powers and exchanger coefficients fed to the log-mean solvers. P_ECS_mod and
        /// P_CH_mod fall back to 0 when Nb_Mod is not positive. Each UA is set to 0 whenever its
        /// total power is not positive.
        /// </summary>
        private double P_ECS_mod;
        private double UA_HX_ECS_mod;
        private double P_CH_mod;
        private double UA_HX_CH_mod;
        /// <summary>
        /// DTLM is the target log-mean difference P/UA, Delta_Te the hot-end difference and
        /// Delta_Ts the cold-end difference solved by Newton iteration. The ECS and heating solvers
        /// share these three fields. After an indirect call they therefore hold whichever solver
        /// wrote them last.
        /// </summary>
        private double DTLM;
        private double Delta_Te;
        private double Delta_Ts;
        /// <summary>
        /// Primary inlet and outlet temperatures on each side. Both inlets are taken from the
        /// nominal primary inlet, after the 50 and 75 °C floors applied earlier in the method.
        /// </summary>
        private double Theta_in_prim_ECS;
        private double Theta_out_prim_ECS;
        private double Theta_in_prim_CH;
        private double Theta_out_prim_CH;
        /// <summary>
        /// Lower-case q fields are primary flows. Upper-case Q fields are energies formed as 1163 ×
        /// flow × primary difference × time fraction. Because each flow was itself derived from a
        /// power over that same difference, an energy reduces to power × time fraction.
        /// </summary>
        private double q_prim_ECS;
        private double Q_prim_ECS;
        private double Q_prim_CH;
        /// <summary>
        /// Share of the step spent producing hot water: the summed demand divided by P_ECS, or 0
        /// when P_ECS is not positive. Both branches compute it twice, and the second computation
        /// gives the same value as the first.
        /// </summary>
        private double Temps_ECS;
        /// <summary>
        /// Values used for a side while it is not actively drawing. For example,
        /// q_prim_statique_ECS enters q_moyen during the heating-only and static fractions. Both
        /// Q_prim_statique energies are set to 0 in every branch, so they add nothing to the
        /// primary total.
        /// </summary>
        private double q_prim_statique_ECS;
        private double Theta_out_prim_statique_ECS;
        private double Theta_in_prim_statique_ECS;
        private double Q_prim_statique_ECS;
        private double q_prim_statique_CH;
        private double Theta_out_prim_statique_CH;
        private double Theta_in_prim_statique_CH;
        private double Q_prim_statique_CH;
        private double Temps_statique_ECS;
        private double Temps_statique_CH;
        private double Temps_statique;
        /// <summary>
        /// Exchanger jacket conductance = S_ech / (R_si + R_ech), with S_ech 0.3 and R_si 0.13.
        /// R_ech is insulation thickness over conductivity, or 0 when the conductivity is zero (or,
        /// on the ECS side of the direct branch, not positive).
        /// </summary>
        private double S_ech;
        private double R_ech_ECS;
        private double R_ech_CH;
        private double R_si;
        private double H_ech_ECS;
        private double H_ech_CH;
        /// <summary>
        /// Pipe conductances, each the product of the U and L values from the parent data. H_module
        /// = S_Module / (2·R_si + R_Module) is the module envelope conductance that limits how much
        /// heat the pipes and exchangers can pass to the surroundings.
        /// </summary>
        private double H_ECS;
        private double H_mixte;
        private double H_chauffage;
        private double H_module;
        /// <summary>
        /// Module loss split by time fraction: simultaneous production, hot water alone, heating
        /// alone, and static. Phi_module is their sum and is added to the primary energy.
        /// </summary>
        private double Phi_module;
        private double Phi_module_ECS;
        private double Phi_module_statique;
        private double Phi_module_CH;
        private double Phi_module_ECS_CH;
        /// <summary>
        /// Mean temperatures used by the loss formulas. Each is the average of an inlet and an
        /// outlet. The mixed-pipe value takes the higher of the two sides that are active in the
        /// fraction being computed.
        /// </summary>
        private double Theta_moy_ECS;
        private double Theta_moy_CH;
        private double Theta_moy_mixte_ECS_CH;
        private double Theta_moy_statique_mixte;
        private double Theta_moy_statique_CH;
        private double Theta_moy_statique_ECS;
        /// <summary>
        /// Theta_amb is the temperature surrounding the module. It equals Theta_vc (20 °C) when the
        /// module sits in the heated volume, and Theta_hvc otherwise.
        /// </summary>
        private double Theta_amb;
        private double Theta_vc;
        private double Theta_hvc;
        private double Theta_moy_statique;
        /// <summary>
        /// Time-weighted average primary flow over the step. It drives the circulator modulation
        /// and decides whether duct losses are counted.
        /// </summary>
        private double q_moyen;
        /// <summary>
        /// Auxiliary energy of the module generator, per module and in total, and the share
        /// recovered into the heated volume when the module is placed there.
        /// </summary>
        private double C_aux_gene;
        private double C_aux_gene_mod;
        private double Phi_recup;
        private double Phi_recup_mod;
        private double q_ds_nom_ch;
        /// <summary>
        /// Primary heating flow. The direct branch builds it from the secondary group flows. The
        /// indirect branch derives it from the heating power.
        /// </summary>
        private double q_prim_chauffage;
        /// <summary>
        /// Time fractions of the step: simultaneous, heating, hot water alone and heating alone.
        /// They are all clamped at zero below but not above.
        /// </summary>
        private double Temps_ECS_CH;
        private double Temps_CH;
        private double Temps_ECS_seule;
        private double Temps_CH_seul;
        /// <summary>
        /// Losses of ducts in the heated and unheated volumes. Both are zero whenever q_moyen is
        /// zero.
        /// </summary>
        private double phi_pertes_vc_gaines_MTA;
        private double phi_pertes_hvc_gaines_MTA;
        /// <summary>
        /// Summed hot-water demand. Only the direct branch stores it in this field (the indirect
        /// branch uses a local variable), so the debug writers show the value from the last direct
        /// call.
        /// </summary>
        private double somme_besoins;
        /// <summary>
        /// Data object read through Data and Index. It is created only by the mixed constructor or
        /// by the Data setter.
        /// </summary>
        private ModuleAppartementRE2020ChaudData               _ModuleAppartementChaudRE2020Data;
        /// <summary>
        /// Concrete regulation engine. Its Dist_Second_Chaud_Collection supplies the live heating
        /// group values, and its Phi_ds_req supplies the heating demand.
        /// </summary>
        private ModuleAppartementRE2020ChaudMoteurGestRegDistribInterGpe m_Ges_Reg_Primaire_Chaud;
        #endregion

        #region Attributs Internes    
        /// <summary>
        /// Hot-water engine that shares the module. Its group collection is read for demand and
        /// target temperatures. At the end of each call it either receives the totals or has its
        /// outputs zeroed.
        /// </summary>
        public ModuleAppartementRE2020ECSMixteMoteur MonMoteurAssocieECS ;
        /// <summary>
        /// Set only by the two-argument constructor; the finalizer reads it.
        /// </summary>
        private bool DansUneDistribMixte;
        private object MonObjetParent;
        private int Compteur_Fichier_Excel_Seb;
        private int Compteur_Fichier_Excel_Chc;
        #endregion


        #region Membres de IMoteur_Distribution_Intergroupe_Chaud

        /// <summary>
        /// Reference to the simulation variables.
        /// </summary>
        public NORBEMEX_Data_Distribution_Intergroupe_Chaud Data
        {
            // Every read marks the first secondary distribution of the held data as connected to
            // bouche conduit 1 before returning. A read therefore needs a data object and at least
            // one entry in that collection. Init_OnNewHour and the debug writers read this
            // property repeatedly, and each read repeats the marking.
            get
            {
                _ModuleAppartementChaudRE2020Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit = true;
                _ModuleAppartementChaudRE2020Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IdBoucheConduit = 1;

                return _ModuleAppartementChaudRE2020Data;
            }

            // A ModuleAppartementRE2020ChaudData replaces the held object outright. A
            // ModuleAppartementRE2020MixteData instead has some of its fields copied onto the
            // object already held, so that path needs one to exist. Null or any other type leaves
            // the state unchanged.
            set
            {
                if (value is ModuleAppartementRE2020ChaudData)
                {
                    _ModuleAppartementChaudRE2020Data = (ModuleAppartementRE2020ChaudData)value;
                    return;
                }
                if (value is ModuleAppartementRE2020MixteData)
                {
                    // Only the regulation data, the generator id, the primary type and the name
                    // are copied over. The index and every other field of the held object keep
                    // their previous values.
                    _ModuleAppartementChaudRE2020Data.Ges_Reg_Primaire_Chaud = ((ModuleAppartementRE2020MixteData)(object)value).Ges_Reg_Primaire_Chaud;
                    _ModuleAppartementChaudRE2020Data.Id_Gen = ((ModuleAppartementRE2020MixteData)(object)value).Id_Gen;
                    _ModuleAppartementChaudRE2020Data.Type_Prim = ((ModuleAppartementRE2020MixteData)(object)value).Type_Prim;
                    _ModuleAppartementChaudRE2020Data.Name = ((ModuleAppartementRE2020MixteData)(object)value).Name;
                }
            }
        }

        /// <summary>
        /// Forwards to the held data object, so, like Data, it needs that object to exist.
        /// </summary>
        public int Index { get { return _ModuleAppartementChaudRE2020Data.Index; } set { _ModuleAppartementChaudRE2020Data.Index = value;  } }

        /// <summary>
        /// Gestion de régulation.
        /// </summary>
        public IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud
        {
            // The setter casts to the concrete regulation type, so any other implementation of the
            // interface throws InvalidCastException here. A null value passes the cast and leaves
            // the field null, and the next computation then fails on it.
            set { m_Ges_Reg_Primaire_Chaud = (ModuleAppartementRE2020ChaudMoteurGestRegDistribInterGpe)value; }
            get { return m_Ges_Reg_Primaire_Chaud; }
        }

        /// <summary>
        /// Initialize this instance.
        /// </summary>
        /// 
        public void Init()
        {
            // Groupes associés issus du moteur {Gestion Regul}        
            int Count_1 = m_Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count;

            // Groupes associés issus de la base de données {Gestion Regul}        
            int Count_2 = this.Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count;


            // Leaves the first secondary distribution of the data-side regulation marked as
            // connected. The Data getter used on this same line has already set that flag, and
            // both need the collection to be non-empty.
            this.Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit = true;
        }




        /// <summary>
        /// List_Gr.Count is the divisor that averages Mod_pertes over the heating groups, so the
        /// list must be assigned before Init_OnNewHour. In double arithmetic, an empty list with
        /// positive demand gives an infinite or NaN fraction rather than an exception.
        /// </summary>
        public int Id_Et { get; set; }
        public List<int> List_Gr { get; set; }
        /// <summary>
        /// Outputs read by the caller. Phi_Sys_Prim first holds the primary sum and is then
        /// overwritten with the parent's Q_sys, which also includes the distribution losses; it is
        /// zeroed when the totals go to the ECS engine.
        /// </summary>
        public double Phi_Aux_Vc { get; set; }
        public double Phi_Pertes_Vc { get; set; }
        public double Phi_Sys_Prim { get; set; }

        /// <summary>
        /// Execute this instance.
        /// </summary>
        public void Run()
        {
            //On ne fait rien comme dans historique Select Case tUsage
        }

        /// <summary>
        /// Mean primary temperature of the step. It is set at the end of Init_OnNewHour and reset
        /// to 0 when the totals are handed to the ECS engine.
        /// </summary>
        public double Theta_moy { get; private set; }

        /// <summary>
        /// Auxiliary energy: circulator share (Mod_circ × P_Aux) plus the generator's C_aux_gene.
        /// It is zeroed when the ECS engine takes the totals.
        /// </summary>
        public double Waux { get; set; }

        /// <summary>
        /// Weight between 20 °C and the outdoor temperature used for Theta_hvc = B2nd·20 +
        /// (1−B2nd)·Text. For example, B2nd 0.4 with Text 0 gives 8 °C. It must be set before
        /// Init_OnNewHour.
        /// </summary>
        public double B2nd { get; set; }

        /// <summary>
        /// Set to 1 on every call of Init_OnNewHour; nothing in this class sets another value.
        /// </summary>
        public int Aut_Ch_Eff { get; set; }
        #endregion


        #region Membres iMoteur_iData
        /// <summary>
        /// Main computation; sender and e are not read. The branch is chosen by the parent data's
        /// Id_Fonction. The direct mode models only a hot-water exchanger and takes heating from
        /// the secondary flows. The indirect mode also sizes a heating exchanger with a second
        /// log-mean solve. Any other Id_Fonction skips both branches, and the common tail then uses
        /// the values left by the previous call. The order inside each branch matters, because
        /// later steps read fields written by earlier ones.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {

            // Local alias of the regulation engine. Its group collection provides Qeff, the
            // departure and return temperatures and Mod_pertes for each heating group, and its
            // Phi_ds_req gives the heating demand.
            IMoteur_Gestion_Regulation_Intergroupe_Chaud TmpGesReg = m_Ges_Reg_Primaire_Chaud;
            NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud TmpGesRegData = Data.Ges_Reg_Primaire_Chaud;

            // Heating is reported as authorised on every call.
            Aut_Ch_Eff = 1;

            // Iteration counter shared by the Newton loops, reset before each one.
            int nb;

            // Mixte
            ModuleAppartementRE2020MixteData TmpData = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Data as ModuleAppartementRE2020MixteData;
            // Direct mode. Only the hot-water exchanger is sized. Heating flow and return come
            // from the secondary groups, and the heating energy is taken straight from the
            // regulation demand.
            if (TmpData.Id_Fonction == E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Chauffage_Direct)
            {
                #region cas 1 fonctionnement ecs prioritaire

                // Default exchanger data load fixed coefficients and raise the nominal primary
                // inlet to at least 75 °C. TmpData is the parent's data object, so this raised
                // value persists for later calls and appears in the debug output.
                if (TmpData.Statut_Donnees_Echangeur_ECS == E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
                {
                    a_ecs = -9.5502E-07;
                    b_ecs = 0.07943663;
                    c_ecs = -407.54714;
                    TmpData.Theta_In_Prim_Nom = Math.Max(75, TmpData.Theta_In_Prim_Nom);
                }
                else if (TmpData.Statut_Donnees_Echangeur_ECS == E_Statut_Donnees_Echangeur_ECS.Declare)
                {
                    // Declared coefficients are scaled by 0.8 before use. A status that is neither
                    // default nor declared keeps the coefficients from the previous call.
                    a_ecs = TmpData.a * 0.8;
                    b_ecs = TmpData.b * 0.8;
                    c_ecs = TmpData.c * 0.8;
                }
                // Lower bound applied after the default-case floor, so the inlet always ends at 50
                // °C or more, and at 75 °C or more with default data.
                if (TmpData.Theta_In_Prim_Nom < 50)
                {
                    TmpData.Theta_In_Prim_Nom = 50;
                }

                q_ECS_Mod = 0.72;
                // Total hot-water flow for all modules, for example 0.72 × 2 = 1.44.
                q_ECS = q_ECS_Mod * TmpData.Nb_Mod;

                // Somme des besoins
                double Somme_theta_2nd = 0;
                // Reset before summing so the field holds only this call's demand.
                somme_besoins = 0;
                // Accumulates each group's demand and its demand-weighted temperature. For
                // example, 55 °C with 1000 and 60 °C with 3000 give (55000 + 180000) / 4000 =
                // 58.75 °C.
                foreach (IMoteur_Distribution_Groupe_ECS TmpDistSec in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
                {
                    Somme_theta_2nd = Somme_theta_2nd + TmpDistSec.theta_2nd_e * TmpDistSec.Phi_Sys_2nd_Ecs;
                    somme_besoins = somme_besoins + TmpDistSec.Phi_Sys_2nd_Ecs;
                }

                // Pour les weekends, la Somme_besoins est à 0
                if (somme_besoins > 0)
                {
                    Theta_2nd_e = Somme_theta_2nd / somme_besoins;
                }
                else
                {
                    // With no demand, the target equals the mains temperature. That makes P_ECS
                    // zero below and sends every following hot-water step down its zero-power
                    // path.
                    Theta_2nd_e = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur;
                }

                // Power needed to heat q_ECS from mains to the target. The factor 1163 equals the
                // product of the 1.163 and 1000 written under the Cst_Cp_Eau and Cst_Rho_Eau debug
                // columns. For example, 1.44 with 58.75 and 10 °C gives 1163 × 1.44 × 48.75 ≈
                // 81,643.
                P_ECS = 1163 * q_ECS * (Theta_2nd_e - ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur);
                // Power per module, used by the UA polynomial. For example, 81,643 over two
                // modules gives about 40,821.
                if (TmpData.Nb_Mod > 0)
                {
                    P_ECS_mod = P_ECS / TmpData.Nb_Mod;
                }
                else
                {
                    P_ECS_mod = 0;
                }
                // The polynomial is evaluated only for positive power. Otherwise UA stays 0, which
                // would make DTLM infinite, but the solver below is skipped in that case.
                if (P_ECS > 0)
                {
                    UA_HX_ECS_mod = a_ecs * Math.Pow(P_ECS_mod, 2) + b_ecs * P_ECS_mod + c_ecs;
                }
                else
                {
                    UA_HX_ECS_mod = 0;
                }
                Theta_in_prim_ECS = TmpData.Theta_In_Prim_Nom;
                // Solves for the cold-end difference Delta_Ts such that the log-mean difference
                // (Delta_Te − Delta_Ts) / ln(Delta_Te / Delta_Ts) equals DTLM = P/UA. Delta_Te is
                // the hot-end difference between the primary inlet and the hot-water target.
                if (P_ECS > 0)
                {
                    // Newton starting point. The log-mean formula needs Delta_Ts positive and
                    // different from Delta_Te, which a start of 1 gives for any Delta_Te above 1.
                    Delta_Ts = 1;
                    DTLM = P_ECS_mod / UA_HX_ECS_mod;
                    Delta_Te = Theta_in_prim_ECS - Theta_2nd_e;
                    var ee = Math.Abs(DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts)));
                    nb = 0;
                    // Iterates until the residual is at most 0.01 or 500 steps have run. With bool
                    // operands, the single & evaluates both sides but gives the same result as &&.
                    while (nb < 500 & ee > 0.01)
                    {
                        var i = DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
                        // D is the derivative of the residual with respect to Delta_Ts, (−r + ln r
                        // + 1) / (ln r)² with r = Delta_Te/Delta_Ts. Example: Delta_Te 20, DTLM 10
                        // and a start of 1 give residual 3.66 and D −1.78, so the first step moves
                        // Delta_Ts to about 3.05.
                        var D = ((-(Delta_Te / Delta_Ts)) + Math.Log(Delta_Te / Delta_Ts) + 1) / Math.Pow(Math.Log(Delta_Te / Delta_Ts), 2);
                        // A zero derivative skips the update for that step. The counter still
                        // advances, so the 500-step limit still ends the loop.
                        if (D != 0)
                        {
                            Delta_Ts = Delta_Ts - (i / D);
                        }
                        nb = nb + 1;
                        ee = Math.Abs(DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts)));
                    }
                    // The cold end faces the incoming mains water, so the primary outlet lies
                    // Delta_Ts above Temp_Eau.
                    Theta_out_prim_ECS = Delta_Ts + ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur;
                }
                else
                {
                     // Without hot-water power, the outlet is the inlet minus the network
                     // maintenance difference from the parent data.
                     Theta_out_prim_ECS = Theta_in_prim_ECS - TmpData.Delta_reseau_mixte_maintien_temperature;

                }

                // Primary flow that carries P_ECS across the primary temperature drop. With zero
                // power it is 0, provided that drop is nonzero.
                q_prim_ECS = P_ECS / (1163 * (Theta_in_prim_ECS - Theta_out_prim_ECS));

                // Temps ECS (si ECS et chauffage en Hiver Temps =0)
                Temps_ECS = 0;
                if (P_ECS > 0)
                {
                    // Fraction of the step needed to meet the demand at full power. For example,
                    // about 40,821 of demand against about 81,643 of power gives 0.5.
                    Temps_ECS = somme_besoins / P_ECS;
                }
                // Because q_prim_ECS came from P_ECS over the same difference, this equals P_ECS ×
                // Temps_ECS. That is the summed demand whenever P_ECS is positive.
                Q_prim_ECS = 1163 * q_prim_ECS * (Theta_in_prim_ECS - Theta_out_prim_ECS) * Temps_ECS;
                Theta_in_prim_CH = TmpData.Theta_In_Prim_Nom;

                q_prim_chauffage = 0;
                // Converts each group's secondary flow into an equivalent primary flow: Qeff ×
                // (departure − return) / (inlet − return). For example, Qeff 1, departure 45,
                // return 35 and inlet 75 give 1 × 10 / 40 = 0.25.
                foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                {
                    // Skips a group whose return equals the inlet, avoiding a division by zero for
                    // that group.
                    if (Theta_in_prim_CH - TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd != 0)
                    {
                        q_prim_chauffage = q_prim_chauffage + TmpDistSec.Gestion_Regulation_Chaud.Qeff * (TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd - TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd) / (Theta_in_prim_CH - TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd);
                    }
                }

                double num1 = 0;
                double den1 = 0;

                // The heating outlet is the flow-weighted mean of the group returns. For example,
                // Qeff 1 at 35 °C and 3 at 40 °C give (35 + 120) / 4 = 38.75 °C.
                foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                {
                    num1 += TmpDistSec.Gestion_Regulation_Chaud.Qeff * TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd;
                    den1 += TmpDistSec.Gestion_Regulation_Chaud.Qeff;
                }

                if (den1 > 0)
                {
                    Theta_out_prim_CH = num1 / den1;
                }
                else
                {
                    // With no secondary flow, the outlet falls back to the inlet minus the
                    // maintenance difference.
                    Theta_out_prim_CH = Theta_in_prim_CH - TmpData.Delta_reseau_mixte_maintien_temperature;
                }

                Q_prim_CH = 0;
                // The heating energy is taken directly from the regulation demand. The same value
                // later decides which engine receives the totals.
                Q_prim_CH = TmpGesReg.Phi_ds_req;
                Theta_in_prim_statique_ECS = TmpData.Theta_In_Prim_Nom;
                // When the hot-water network is kept warm, the static flow is the maintenance flow
                // per module times Nb_Mod, multiplied by the enum's underlying value through
                // Convert.ToInt32. Otherwise it is the residual flow.
                if (TmpData.Is_Maintenir_Temp_ECS == E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
                {
                    q_prim_statique_ECS = TmpData.q_Maintien_Echangeur_ECS * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) * TmpData.Nb_Mod;
                }
                else
                {
                    q_prim_statique_ECS = TmpData.q_Resid;
                }
                if (TmpData.Is_Maintenir_Temp_ECS == E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
                {
                    // The maintained static outlet uses the same enum multiplier. The other case
                    // subtracts the maintenance difference from the inlet.
                    Theta_out_prim_statique_ECS = TmpData.Theta_Out_Prim_Maintien_Echangeur_ECS * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS);
                }
                else
                {
                    Theta_out_prim_statique_ECS = Theta_in_prim_statique_ECS - TmpData.Delta_reseau_mixte_maintien_temperature;
                }

                // Static energy is set to 0, so the static contribution reaches the total only
                // through Phi_module.
                Q_prim_statique_ECS = 0;
                // Complement of the hot-water fraction. In this branch it scales the static module
                // loss.
                Temps_statique_ECS = 1 - Temps_ECS;
                S_ech = 0.3;
                R_ech_ECS = 0;
                // Insulation adds resistance only when its conductivity is positive.
                if (TmpData.Lambda_Iso_Echangeur_ECS > 0)
                {
                    R_ech_ECS = TmpData.Ep_Iso_Echangeur_ECS / TmpData.Lambda_Iso_Echangeur_ECS;
                }
                R_si = 0.13;
                // Example: without insulation, 0.3 / 0.13 ≈ 2.31.
                H_ech_ECS = S_ech / (R_si + R_ech_ECS);
                H_mixte = TmpData.U_Mixte * TmpData.L_Mixte;
                H_ECS = TmpData.U_ECS * TmpData.L_ECS;
                H_chauffage = TmpData.U_Chauffage * TmpData.L_Chauffage;
                S_Module = 0.8;
                // Two surface resistances in series with the module's own. For example, R_Module
                // 0.54 gives 0.8 / 0.80 = 1.0.
                H_module = S_Module / (2 * R_si + TmpData.R_Module);

                // Température moyenne de l’échangeur sur le temps ECS ECS
                Temps_ECS = 0;
                // Recomputes the hot-water fraction from the stored demand. It gives the same
                // value as the earlier computation and is 0 when P_ECS is not positive.
                Temps_ECS = Temps_ECS + somme_besoins;
                if (P_ECS > 0)
                {
                    Temps_ECS = Temps_ECS / P_ECS;
                }
                else
                {
                    Temps_ECS = 0;
                }

                // ===========================================================================
                // Production ECS+CH
                // ===========================================================================
                if (TmpData.Is_prod_ECS_CH == E_Production_ECS_Et_CH.Production_ECS_Et_CH)
                {
                    // Simultaneous production: Temps_CH is the average Mod_pertes of the heating
                    // groups, or 0 without heating demand. The overlap is the smaller of the two
                    // fractions. For example, Temps_ECS 0.3 and an average of 0.6 give an overlap
                    // of 0.3.
                    Temps_CH = 0;
                    foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                    {
                        Temps_CH = Temps_CH + TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes;
                    }

                    if (TmpGesReg.Phi_ds_req > 0)
                    {
                        Temps_CH = Temps_CH / List_Gr.Count;
                    }
                    else
                    {
                        Temps_CH = 0;
                    }

                    Temps_ECS_CH = Math.Min(Temps_ECS, Temps_CH);
                }

                // ===========================================================================
                // Production ECS
                // ===========================================================================
                if (TmpData.Is_prod_ECS_CH == E_Production_ECS_Et_CH.Pas_De_Production_ECS_Et_CH)
                {
                    // Alternating production: hot water is taken out of the heating time, and
                    // there is no overlap. For example, an average of 0.6 with Temps_ECS 0.3 gives
                    // Temps_CH 0.3.
                    Temps_CH = 0;
                    foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                    {
                        Temps_CH = Temps_CH + TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes;
                    }

                    if (TmpGesReg.Phi_ds_req > 0)
                    {
                        Temps_CH = Temps_CH / List_Gr.Count - Temps_ECS;
                    }
                    else
                    {
                        Temps_CH = 0;
                    }
                    Temps_ECS_CH = 0;
                }

                // Fractions spent on one side alone, and the remaining static time. With
                // simultaneous production and values 0.3/0.6, hot water alone is 0, heating alone
                // 0.3 and static max(0, 1 − 0.3 − 0.3 − 0.6) = 0. With alternating production and
                // values 0.3/0.3, static is 0.4.
                Temps_ECS_seule = Math.Max(0, Temps_ECS - Temps_ECS_CH);
                Temps_CH_seul = Math.Max(0, Temps_CH - Temps_ECS_CH);
                Temps_statique = Math.Max(0, 1 - Temps_ECS_CH - Temps_ECS - Temps_CH);

                // Si régulation de Température: Température module =20 sinon Text
                Theta_vc = 20;
                // Temperature of the unheated zone, set between 20 °C and outdoors by B2nd.
                Theta_hvc = B2nd * Theta_vc + (1 - B2nd) * ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur;


                // A module inside the heated volume sees 20 °C; otherwise it sees the
                // unheated-zone temperature.
                if (TmpData.Id_Position == E_Position_Module.Dans_Volume_Chauffe)
                {
                    Theta_amb = Theta_vc;
                }
                else
                {
                    Theta_amb = Theta_hvc;
                }

                Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
                Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
                Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_ECS, Theta_moy_CH);
                // Loss during simultaneous production. Each conductance times its excess over
                // ambient is summed, then multiplied by Nb_Mod and the overlap fraction. The mixed
                // pipe takes the higher of the two side means.
                Phi_module_ECS_CH = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + H_chauffage * (Theta_moy_CH - Theta_amb)) * TmpData.Nb_Mod * Temps_ECS_CH;
                // Dividing by 1 + ΣH / H_module puts the pipe conductances in series with the
                // module envelope. For example, ΣH 3 and H_module 1 keep a quarter of the
                // uncorrected loss.
                Phi_module_ECS_CH = Phi_module_ECS_CH / (1 + 1 / H_module * (H_ech_ECS + H_ECS + H_mixte));
                Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
                Theta_moy_mixte_ECS_CH = Theta_moy_ECS;
                // Hot water alone: the mixed pipe carries hot-water primary, so it takes the
                // hot-water mean and no heating term appears.
                Phi_module_ECS = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb)) * TmpData.Nb_Mod * Temps_ECS_seule;
                Phi_module_ECS = Phi_module_ECS / (1 + 1 / H_module * (H_ech_ECS + H_ECS + H_mixte));
                Theta_moy_statique = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
                Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
                Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_statique, Theta_moy_CH);
                // Heating alone: the hot-water exchanger and pipe count only through the
                // maintenance enum's integer value, at the static mean. The mixed pipe takes the
                // higher of the static and heating means.
                Phi_module_CH = (H_ech_ECS + H_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) * (Theta_moy_statique - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + H_chauffage * (Theta_moy_CH - Theta_amb);
                Phi_module_CH = Phi_module_CH * TmpData.Nb_Mod * Temps_CH_seul;
                // Guards the divisor below, which uses 1 / H_module.
                if (H_module == 0)
                {
                    Phi_module_CH = 0;
                }
                else
                {
                    Phi_module_CH = Phi_module_CH / (1 + 1 / H_module * ((H_ech_ECS + H_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) + H_mixte + H_chauffage));
                }
                Theta_moy_statique = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
                Theta_moy_statique_mixte = Theta_moy_statique;
                // Static loss uses the static mean for both the hot-water parts and the mixed
                // pipe. It is scaled by Nb_Mod and by 1 − Temps_ECS rather than by Temps_statique.
                Phi_module_statique = (H_ech_ECS + H_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) * (Theta_moy_statique - Theta_amb) + H_mixte * (Theta_moy_statique_mixte - Theta_amb);
                Phi_module_statique = Phi_module_statique * TmpData.Nb_Mod * Temps_statique_ECS;
                Phi_module_statique = Phi_module_statique / (1 + 1 / H_module * ((H_ech_ECS + H_ech_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) + H_mixte));
                // Without maintenance of the hot-water network, the static loss is dropped
                // entirely.
                if (TmpData.Is_Maintenir_Temp_ECS == E_Maintenir_Reseau_En_Temperature_ECS.Pas_De_Maintien_En_Temperature_Reseau_ECS)
                {
                    Phi_module_statique = 0;
                }

                Phi_module = Phi_module_CH + Phi_module_ECS + Phi_module_statique + Phi_module_ECS_CH;
                //=======================================================
                // Sorties à l'intention des moteurs parents
                //=======================================================
                Phi_Sys_Prim = Q_prim_ECS + Q_prim_CH + Q_prim_statique_ECS + Phi_module;
                // Time-weighted mean flow. For example, with q_prim_ECS 1.2, heating 0.8 and
                // static 0.1, and fractions 0.3 simultaneous, 0 hot water alone, 0.3 heating alone
                // and 0 static, the result is 2.0 × 0.3 + 0.9 × 0.3 = 0.87.
                q_moyen = (q_prim_ECS + q_prim_chauffage) * Temps_ECS_CH + q_prim_ECS * Temps_ECS_seule + (q_prim_statique_ECS + q_prim_chauffage) * Temps_CH_seul + q_prim_statique_ECS * Temps_statique;

                ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim = 0;
                // The parent's outlet starts at 0 and is replaced by the flow-weighted mix of the
                // three outlets only when the total flow is nonzero. For example, 1.2 at 30, 0.8
                // at 40 and 0.1 at 60 give 74 / 2.1 ≈ 35.2 °C.
                if ((q_prim_chauffage + q_prim_ECS + q_prim_statique_ECS) != 0)
                {
                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim = (q_prim_ECS * Theta_out_prim_ECS + q_prim_chauffage * Theta_out_prim_CH + q_prim_statique_ECS * Theta_out_prim_statique_ECS) / (q_prim_chauffage + q_prim_ECS + q_prim_statique_ECS);
                }
                // Running power over the active fractions plus standby power over the static
                // fraction. For example, 50 × 0.6 + 5 × 0.4 = 32 per module, or 64 for two
                // modules.
                C_aux_gene_mod = TmpData.P_Aux_Fct * (Temps_ECS_CH + Temps_ECS_seule + Temps_CH_seul) + TmpData.P_Aux_Arret * Temps_statique;
                C_aux_gene = C_aux_gene_mod * TmpData.Nb_Mod;
                if (TmpData.Id_Position == E_Position_Module.Dans_Volume_Chauffe)
                {
                    // Half the auxiliary energy plus the module loss per module, times Nb_Mod. The
                    // total is 0.5 × C_aux_gene + Phi_module; for example, 32 + 100 = 132.
                    Phi_recup_mod = 0.5 * C_aux_gene_mod + Phi_module / TmpData.Nb_Mod;
                    Phi_recup = Phi_recup_mod * TmpData.Nb_Mod;
                }
                else
                {
                    // Outside the heated volume nothing is recovered. Phi_recup_mod is left at its
                    // previous value.
                    Phi_recup = 0;
                }
                ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte = 1;
                // Mod_pertes_mixte was just set to 1, so Mod_circ becomes 0 without a circulator,
                // or 1 at constant speed. Any other regulation mode leaves Mod_circ as it was.
                if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Sans_Circulateur)
                {
                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = 0;
                }
                if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste)
                {
                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte;
                }
                // Variable speed with constant pressure difference: (q_moyen/q_Nom)^0.66. For
                // example, a ratio of 0.5 gives about 0.633.
                if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste)
                {
                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte * Math.Pow(q_moyen / TmpData.q_Nom, 0.66);
                }
                // Variable speed with variable pressure difference: (0.5r + 0.5r²)^0.66 with r =
                // q_moyen/q_Nom. For example, r = 0.5 gives 0.375^0.66 ≈ 0.523.
                if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var)
                {
                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte * Math.Pow((0.5 * q_moyen / TmpData.q_Nom + 0.5 * Math.Pow(q_moyen / TmpData.q_Nom, 2)), 0.66);
                }
                #endregion
            }
            else if (TmpData.Id_Fonction == E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Chauffage_Indirect)
            {
                #region cas 2 chauffage prioritaire
                // Indirect mode. It uses the same hot-water sizing as the direct mode, then sizes
                // a separate heating exchanger with its own coefficients and a second log-mean
                // solve.
                if (TmpData.Statut_Donnees_Echangeur_ECS == E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
                {
                    a_ecs = -9.5502E-07;
                    b_ecs = 0.07943663;
                    c_ecs = -407.54714;
                    TmpData.Theta_In_Prim_Nom = Math.Max(75, TmpData.Theta_In_Prim_Nom);
                }
                else if (TmpData.Statut_Donnees_Echangeur_ECS == E_Statut_Donnees_Echangeur_ECS.Declare)
                {
                    a_ecs = TmpData.a * 0.8;
                    b_ecs = TmpData.b * 0.8;
                    c_ecs = TmpData.c * 0.8;
                }
                // The heating exchanger uses the same default coefficients and the same 75 °C
                // inlet floor as the hot-water exchanger, or its own declared coefficients scaled
                // by 0.8.
                if (TmpData.Statut_Donnees_Echangeur_CH == E_Statut_Donnees_Echangeur_CH.Par_Defaut)
                {
                    a_ch = -9.5502E-07;
                    b_ch = 0.07943663;
                    c_ch = -407.54714;
                    TmpData.Theta_In_Prim_Nom = Math.Max(75, TmpData.Theta_In_Prim_Nom);
                }
                else if (TmpData.Statut_Donnees_Echangeur_CH == E_Statut_Donnees_Echangeur_CH.Declare)
                {
                    a_ch = TmpData.a_CH * 0.8;
                    b_ch = TmpData.b_CH * 0.8;
                    c_ch = TmpData.c_CH * 0.8;
                }
                if (TmpData.Theta_In_Prim_Nom < 50)
                {
                    TmpData.Theta_In_Prim_Nom = 50;
                }

                q_ECS_Mod = 0.72;
                q_ECS = q_ECS_Mod * TmpData.Nb_Mod;

                // Somme des besoins
                double Somme_theta_2nd_e = 0;
                // Local sum, so the somme_besoins field keeps the value from the last direct call.
                double Somme_besoins = 0;
                foreach (IMoteur_Distribution_Groupe_ECS TmpDistSec in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
                {
                    Somme_theta_2nd_e += TmpDistSec.theta_2nd_e * TmpDistSec.Phi_Sys_2nd_Ecs;
                    Somme_besoins += TmpDistSec.Phi_Sys_2nd_Ecs;
                }
                // Pour les weekends, la Somme_besoins est à 0
                if (Somme_besoins > 0)
                {
                    Theta_2nd_e = Somme_theta_2nd_e / Somme_besoins;
                }
                else
                {
                    Theta_2nd_e = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur;
                }

                // Same power and per-module split as the direct mode, with the same zero-power
                // fallbacks.
                P_ECS = 1163 * q_ECS * (Theta_2nd_e - ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur);
                if (TmpData.Nb_Mod > 0)
                {
                    P_ECS_mod = P_ECS / TmpData.Nb_Mod;
                }
                else
                {
                    P_ECS_mod = 0;
                }
                if (P_ECS > 0)
                {
                    UA_HX_ECS_mod = a_ecs * Math.Pow(P_ECS_mod, 2) + b_ecs * P_ECS_mod + c_ecs;
                }
                else
                {
                    UA_HX_ECS_mod = 0;
                }
                // Same Newton solve as the direct mode. The outlet again ends Delta_Ts above the
                // mains temperature, or at the inlet minus the maintenance difference when there
                // is no power.
                Theta_in_prim_ECS = TmpData.Theta_In_Prim_Nom;
                if (P_ECS > 0)
                {
                    Delta_Ts = 1;
                    DTLM = P_ECS_mod / UA_HX_ECS_mod;
                    Delta_Te = Theta_in_prim_ECS - Theta_2nd_e;
                    var acc = Math.Abs(DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts)));
                    nb = 0;
                    while (nb < 500 & acc > 0.01)
                    {
                        var iAcc = DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
                        var DAcc = ((-(Delta_Te / Delta_Ts)) + Math.Log(Delta_Te / Delta_Ts) + 1) / Math.Pow(Math.Log(Delta_Te / Delta_Ts), 2);
                        if (DAcc != 0)
                        {
                            Delta_Ts = Delta_Ts - (iAcc / DAcc);
                        }
                        nb = nb + 1;
                        acc = Math.Abs(DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts)));
                    }
                    Theta_out_prim_ECS = Delta_Ts + ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur;
                }
                else
                {
                    Theta_out_prim_ECS = Theta_in_prim_ECS - TmpData.Delta_reseau_mixte_maintien_temperature;
                }

                q_prim_ECS = P_ECS / (1163 * (Theta_in_prim_ECS - Theta_out_prim_ECS));

                // Temps ECS (si ECS et chauffage en Hiver Temps =0)
                if (P_ECS > 0)
                {
                    // Same hot-water fraction as the direct mode, 0 without power.
                    Temps_ECS = Somme_besoins / P_ECS;
                }
                else
                {
                    Temps_ECS = 0;
                }
                Q_prim_ECS = 1163 * q_prim_ECS * (Theta_in_prim_ECS - Theta_out_prim_ECS) * Temps_ECS;


                // Calcul Puissance chaud instantanee
                Theta_in_prim_CH = TmpData.Theta_In_Prim_Nom;
                // Local copy of the regulation demand. It is re-read in each production block
                // below, with the same value.
                double Phi_ds_req = 0;

                {
                    Phi_ds_req = 0;
                    Phi_ds_req = TmpGesReg.Phi_ds_req;
                    double Somme_Qeff_Delta_Theta_2nd = 0;
                    foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                    {
                        Somme_Qeff_Delta_Theta_2nd += TmpDistSec.Gestion_Regulation_Chaud.Qeff * (TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd - TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd);
                    }
                    // The requested heating energy serves directly as the heating power to be
                    // passed through the exchanger.
                    P_CH = Phi_ds_req;

                    if (TmpData.Nb_Mod > 0)
                    {
                        P_CH_mod = P_CH / TmpData.Nb_Mod;
                    }
                    else
                    {
                        P_CH_mod = 0;
                    }
                    if (P_CH > 0)
                    {
                        // Same polynomial form as on the hot-water side, with the heating
                        // coefficients, evaluated only for positive power.
                        UA_HX_CH_mod = a_ch * Math.Pow(P_CH_mod, 2) + b_ch * P_CH_mod + c_ch;
                    }
                    else
                    {
                        UA_HX_CH_mod = 0;
                    }
                    Theta_in_prim_CH = TmpData.Theta_In_Prim_Nom;

                    double num4 = 0; // numerateur Theta_dep_ds
                    double den4 = 0; // denominateur Theta_dep_ds
                    double num5 = 0; // Gestion_Regulation_Chaud.Theta_Retour_2nd
                    // Flow-weighted departure and return sums over the heating groups. For
                    // example, Qeff 1 and 3 with departures 50 and 40 give a mean departure of (50
                    // + 120) / 4 = 42.5 °C.
                    foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                    {
                        {
                            num4 += TmpDistSec.Gestion_Regulation_Chaud.Qeff * TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd;
                            den4 += TmpDistSec.Gestion_Regulation_Chaud.Qeff;
                            num5 += TmpDistSec.Gestion_Regulation_Chaud.Qeff * TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd;
                        }
                    }

                    // Hot end: the primary inlet minus the mean secondary departure, for example
                    // 75 − 42.5 = 32.5. With no secondary flow the whole inlet is used.
                    if (den4 > 0)
                    {
                        Delta_Te = Theta_in_prim_CH - num4 / den4;
                    }
                    if (den4 == 0)
                    {
                        Delta_Te = Theta_in_prim_CH;
                    }
                    // Same Newton scheme as on the hot-water side. Here the cold end faces the
                    // mean secondary return, so the outlet lies Delta_Ts above that mean.
                    if (P_CH > 0)
                    {
                        Delta_Ts = 1;
                        DTLM = P_CH_mod / UA_HX_CH_mod;
                        Delta_Te = Theta_in_prim_CH - num4 / den4;
                        var TmpVar = Math.Abs(DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts)));
                        nb = 0;
                        while (nb < 500 & TmpVar > 0.01)
                        {
                            var i = DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
                            var D = ((-(Delta_Te / Delta_Ts)) + Math.Log(Delta_Te / Delta_Ts) + 1) / Math.Pow(Math.Log(Delta_Te / Delta_Ts), 2);
                            if (D != 0)
                            {
                                Delta_Ts = Delta_Ts - (i / D);
                            }
                            nb = nb + 1;
                            TmpVar = Math.Abs(DTLM - ((Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts)));
                        }
                        if (den4 > 0)
                        {
                            Theta_out_prim_CH = Delta_Ts + num5 / den4;
                        }
                        else
                        {
                            // Without secondary flow, the outlet falls back to the inlet minus the
                            // maintenance difference.
                            Theta_out_prim_CH = Theta_in_prim_CH - TmpData.Delta_reseau_mixte_maintien_temperature;
                        }
                    }
                    else
                    {
                        Theta_out_prim_CH = Theta_in_prim_CH - TmpData.Delta_reseau_mixte_maintien_temperature;
                    }

                    // Primary heating flow that carries P_CH across the heating exchanger's
                    // primary drop.
                    q_prim_chauffage = P_CH / (1163 * (Theta_in_prim_CH - Theta_out_prim_CH));

                    // Temps_CH
                    Temps_CH = 0;
                    // Average Mod_pertes over the heating groups, forced to 0 when there is no
                    // heating power.
                    foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                    {
                        Temps_CH = Temps_CH + TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes;
                    }
                    Temps_CH = Temps_CH / List_Gr.Count;
                    if (P_CH == 0)
                    {
                        Temps_CH = 0;
                    }
                    // Reduces to P_CH × Temps_CH. It stays 0 when there is no heating power, and
                    // that zero later routes the totals to the ECS engine.
                    Q_prim_CH = 1163 * q_prim_chauffage * (Theta_in_prim_CH - Theta_out_prim_CH) * Temps_CH;



                    // Valeurs statiques
                    Theta_in_prim_statique_ECS = TmpData.Theta_In_Prim_Nom;
                    // Static hot-water values follow the same maintenance rules as in the direct
                    // mode.
                    if (TmpData.Is_Maintenir_Temp_ECS == E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
                    {
                        // Normalement supérieur à 0 seulement quand on maintient les gaines en T°C
                        q_prim_statique_ECS = TmpData.q_Maintien_Echangeur_ECS * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) * TmpData.Nb_Mod;
                    }
                    else
                    {
                        q_prim_statique_ECS = TmpData.q_Resid;
                    }
                    if (TmpData.Is_Maintenir_Temp_ECS == E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
                    {
                        Theta_out_prim_statique_ECS = TmpData.Theta_Out_Prim_Maintien_Echangeur_ECS * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS);
                    }
                    else
                    {
                        Theta_out_prim_statique_ECS = Theta_in_prim_statique_ECS - TmpData.Delta_reseau_mixte_maintien_temperature;
                    }
                    Q_prim_statique_ECS = 0;
                    // Complement of the hot-water fraction. It scales the hot-water part of the
                    // static loss below.
                    Temps_statique_ECS = 1 - Temps_ECS;

                    Theta_in_prim_statique_CH = TmpData.Theta_In_Prim_Nom;
                    // Static heating values mirror the hot-water ones: maintenance flow per module
                    // times the enum's integer value and Nb_Mod, or the residual flow.
                    if (TmpData.Is_Maintenir_Temp_CH == E_Maintenir_Reseau_En_Temperature_CH.Maintien_En_Temperature_Reseau_CH)
                    {
                        q_prim_statique_CH = TmpData.q_Maintien_Echangeur_CH * Convert.ToInt32(TmpData.Is_Maintenir_Temp_CH) * TmpData.Nb_Mod;
                    }
                    else
                    {
                        q_prim_statique_CH = TmpData.q_Resid;
                    }
                    if (TmpData.Is_Maintenir_Temp_CH == E_Maintenir_Reseau_En_Temperature_CH.Maintien_En_Temperature_Reseau_CH)
                    {
                        Theta_out_prim_statique_CH = TmpData.Theta_Out_Prim_Maintien_Echangeur_CH * Convert.ToInt32(TmpData.Is_Maintenir_Temp_CH);
                    }
                    else
                    {
                        Theta_out_prim_statique_CH = Theta_in_prim_statique_CH - TmpData.Delta_reseau_mixte_maintien_temperature;
                    }

                    Q_prim_statique_CH = 0;
                    // Complement of the heating fraction. It scales the heating part of the static
                    // loss below.
                    Temps_statique_CH = 1 - Temps_CH;


                    // Pertes vers le module + Recup vers le volume
                    S_ech = 0.3;

                    // Hot-water exchanger jacket: the insulation resistance is 0 when the
                    // conductivity is zero.
                    if (TmpData.Lambda_Iso_Echangeur_ECS == 0)
                    {
                        R_ech_ECS = 0;
                    }
                    else
                    {
                        R_ech_ECS = TmpData.Ep_Iso_Echangeur_ECS / TmpData.Lambda_Iso_Echangeur_ECS;
                    }
                    R_si = 0.13;

                    H_ech_ECS = S_ech / (R_si + R_ech_ECS);


                    S_ech = 0.3;
                    // Heating exchanger jacket, same construction with the heating insulation
                    // values.
                    if (TmpData.Lambda_Iso_Echangeur_CH == 0)
                    {
                        R_ech_CH = 0;
                    }
                    else
                    {
                        R_ech_CH = TmpData.Ep_Iso_Echangeur_CH / TmpData.Lambda_Iso_Echangeur_CH;
                    }
                    R_si = 0.13;

                    H_ech_CH = S_ech / (R_si + R_ech_CH);
                    H_mixte = TmpData.U_Mixte * TmpData.L_Mixte;
                    H_ECS = TmpData.U_ECS * TmpData.L_ECS;
                    H_chauffage = TmpData.U_Chauffage * TmpData.L_Chauffage;
                    S_Module = 0.8;
                    H_module = S_Module / (2 * R_si + TmpData.R_Module);

                    // Température moyenne de l’échangeur sur le temps ECS ECS          
                    Temps_ECS = 0;

                    // Recomputes the hot-water fraction from the local demand sum, giving the same
                    // value as before.
                    Temps_ECS = Temps_ECS + Somme_besoins;
                    if (P_ECS > 0)
                    {
                        Temps_ECS = Temps_ECS / P_ECS;
                    }
                    else
                    {
                        Temps_ECS = 0;
                    }

                    // Production ECS+CH
                    // ===========================================================================
                    if (TmpData.Is_prod_ECS_CH == E_Production_ECS_Et_CH.Production_ECS_Et_CH)
                    {
                        // Simultaneous production, same rules as in the direct mode: the average
                        // Mod_pertes, 0 without demand, and the overlap as the minimum.
                        Temps_CH = 0;
                        foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                        {
                            Temps_CH = Temps_CH + TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes;
                        }

                        Phi_ds_req = 0;
                        Phi_ds_req = TmpGesReg.Phi_ds_req;
                        if (Phi_ds_req > 0)
                        {
                            Temps_CH = Temps_CH / List_Gr.Count;
                        }
                        else
                        {
                            Temps_CH = 0;
                        }

                        Temps_ECS_CH = Math.Min(Temps_ECS, Temps_CH);
                    }
                    // ===========================================================================
                    // Production ECS
                    // ===========================================================================
                    if (TmpData.Is_prod_ECS_CH == E_Production_ECS_Et_CH.Pas_De_Production_ECS_Et_CH)
                    {
                        // Alternating production: hot-water time comes out of the heating time,
                        // and there is no overlap.
                        Temps_CH = 0;
                        foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                        {
                            Temps_CH = Temps_CH + TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes;
                        }

                        Phi_ds_req = 0;
                        Phi_ds_req = TmpGesReg.Phi_ds_req;
                        if (Phi_ds_req > 0)
                        {
                            Temps_CH = Temps_CH / List_Gr.Count - Temps_ECS;
                        }
                        else
                        {
                            Temps_CH = 0;
                        }
                        Temps_ECS_CH = 0;
                    }

                    // Same single-side and static fractions as in the direct mode.
                    Temps_ECS_seule = Math.Max(0.0, Temps_ECS - Temps_ECS_CH);
                    Temps_CH_seul = Math.Max(0.0, Temps_CH - Temps_ECS_CH);
                    Temps_statique = Math.Max(0.0, 1.0 - Temps_ECS_CH - Temps_ECS - Temps_CH);

                    // Si régulation de Température: Température module =20 sinon Text
                    Theta_vc = 20; // Module dans appart suppose toujours chauffé
                    Theta_hvc = B2nd * Theta_vc + (1 - B2nd) * ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur;

                    if (TmpData.Id_Position == E_Position_Module.Dans_Volume_Chauffe)
                    {
                        Theta_amb = Theta_vc;
                    }
                    else
                    {
                        Theta_amb = Theta_hvc;
                    }

                    // Simultaneous loss. The heating pipe and the heating exchanger jacket both
                    // sit at the heating mean, and every conductance enters the envelope divisor.
                    Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
                    Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
                    Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_ECS, Theta_moy_CH);
                    Phi_module_ECS_CH = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + (H_chauffage + H_ech_CH) * (Theta_moy_CH - Theta_amb)) * TmpData.Nb_Mod * Temps_ECS_CH;
                    Phi_module_ECS_CH = Phi_module_ECS_CH / (1 + (1 / H_module) * (H_ech_ECS + H_ECS + H_mixte + H_chauffage + H_ech_CH));

                    // Hot water alone. The heating side sits at its static mean and counts only
                    // through the heating maintenance enum's integer value.
                    Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
                    Theta_moy_statique_CH = (Theta_in_prim_statique_CH + Theta_out_prim_statique_CH) / 2;
                    Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_ECS, Theta_moy_statique_CH);
                    Phi_module_ECS = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + (H_chauffage + H_ech_CH) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_CH) * (Theta_moy_statique_CH - Theta_amb)) * TmpData.Nb_Mod * Temps_ECS_seule;
                    Phi_module_ECS = Phi_module_ECS / (1 + (1 / H_module) * (H_ech_ECS + H_ECS + H_mixte) + (H_chauffage + H_ech_CH) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_CH));

                    // Heating alone. The hot-water side sits at its static mean and counts only
                    // through the hot-water maintenance enum's integer value.
                    Theta_moy_statique_ECS = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
                    Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
                    Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_statique_ECS, Theta_moy_CH);
                    Phi_module_CH = (H_ech_ECS + H_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) * (Theta_moy_statique_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + (H_chauffage + H_ech_CH) * (Theta_moy_CH - Theta_amb);
                    Phi_module_CH = Phi_module_CH * TmpData.Nb_Mod * Temps_CH_seul;
                    Phi_module_CH = Phi_module_CH / (1 + (1 / H_module) * ((H_ech_ECS + H_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) + H_mixte + H_chauffage + H_ech_CH));

                    // Static state. The mixed pipe takes the higher of the two static means.
                    Theta_moy_statique_ECS = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
                    Theta_moy_statique_CH = (Theta_in_prim_statique_CH + Theta_out_prim_statique_CH) / 2;
                    Theta_moy_statique_mixte = Math.Max(Theta_moy_statique_CH, Theta_moy_statique_ECS);

                    // Each side's term is weighted by its own static fraction inside the sum,
                    // while the mixed pipe term is not. The result is then scaled by Nb_Mod alone.
                    Phi_module_statique = (H_ech_ECS + H_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) * (Theta_moy_statique_ECS - Theta_amb) * Temps_statique_ECS + H_mixte * (Theta_moy_statique_mixte - Theta_amb) + (H_chauffage + H_ech_CH) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_CH) * (Theta_moy_statique_CH - Theta_amb) * Temps_statique_CH;
                    Phi_module_statique = Phi_module_statique * TmpData.Nb_Mod;
                    Phi_module_statique = Phi_module_statique / (1 + (1 / H_module) * ((H_ech_ECS + H_ech_ECS) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_ECS) + H_mixte + (H_chauffage + H_ech_CH) * Convert.ToInt32(TmpData.Is_Maintenir_Temp_CH)));

                    // The static loss is dropped only when neither network is maintained.
                    if (TmpData.Is_Maintenir_Temp_ECS == E_Maintenir_Reseau_En_Temperature_ECS.Pas_De_Maintien_En_Temperature_Reseau_ECS & TmpData.Is_Maintenir_Temp_CH == E_Maintenir_Reseau_En_Temperature_CH.Pas_De_Maintien_En_Temperature_Reseau_CH)
                    {
                        Phi_module_statique = 0;
                    }

                    Phi_module = Phi_module_CH + Phi_module_ECS + Phi_module_statique + Phi_module_ECS_CH;
                    //=======================================================
                    // Sorties à l'intention des moteurs parents
                    //=======================================================

                    Phi_Sys_Prim = Q_prim_ECS + Q_prim_CH + Q_prim_statique_ECS + Q_prim_statique_CH + Phi_module;
                    // Mean flow over the four fractions. During each single-side fraction the idle
                    // side contributes its static flow, and in the static fraction both sides do.
                    q_moyen = (q_prim_ECS + q_prim_chauffage) * Temps_ECS_CH + (q_prim_ECS + q_prim_statique_CH) * Temps_ECS_seule + (q_prim_statique_ECS + q_prim_chauffage) * Temps_CH_seul + (q_prim_statique_ECS + q_prim_statique_CH) * Temps_statique;

                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim = (q_prim_ECS * Theta_out_prim_ECS + q_prim_chauffage * Theta_out_prim_CH + q_prim_statique_ECS * Theta_out_prim_statique_ECS + q_prim_statique_CH * Theta_out_prim_statique_CH) / (q_prim_chauffage + q_prim_ECS + q_prim_statique_ECS + q_prim_statique_CH);
                    // Same auxiliary and recovery rules as in the direct mode.
                    C_aux_gene_mod = TmpData.P_Aux_Fct * (Temps_ECS_CH + Temps_ECS_seule + Temps_CH_seul) + TmpData.P_Aux_Arret * Temps_statique;
                    C_aux_gene = C_aux_gene_mod * TmpData.Nb_Mod;
                    if (TmpData.Id_Position == E_Position_Module.Dans_Volume_Chauffe)
                    {
                        Phi_recup_mod = 0.5 * C_aux_gene_mod + Phi_module / TmpData.Nb_Mod;
                        Phi_recup = Phi_recup_mod * TmpData.Nb_Mod;
                    }
                    else
                    {
                        Phi_recup = 0;
                    }

                    ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte = 1;
                    // Same circulator modulation as in the direct mode, based on this branch's
                    // q_moyen.
                    if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Sans_Circulateur)
                    {
                        ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = 0;
                    }
                    if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste)
                    {
                        ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte;
                    }
                    if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste)
                    {
                        ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte * Math.Pow(q_moyen / TmpData.q_Nom, 0.66);
                    }
                    if (TmpData.Id_Regulation_Circ == E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var)
                    {
                        ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte * Math.Pow((0.5 * q_moyen / TmpData.q_Nom + 0.5 * Math.Pow(q_moyen / TmpData.q_Nom, 2)), 0.66);
                    }

                    #endregion
                }// end mixte
            }

            // end select tUsage


            // Calcul des températures moyennes 
            // The mean primary temperature averages the nominal supply and the mixed return.
            // Example: 75 and 45 °C give 60 °C.
            Theta_moy = (TmpData.Theta_In_Prim_Nom + ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim) / 2;
            // With no mean flow, no duct losses are counted. Otherwise each is U × L × max(0,
            // Theta_moy − surrounding temperature), which stays at zero when the water is colder
            // than its surroundings.
            if (q_moyen == 0)
            {
                phi_pertes_vc_gaines_MTA = 0;
                phi_pertes_hvc_gaines_MTA = 0;
            }
            else
            {
                phi_pertes_vc_gaines_MTA = TmpData.U_Moy_Vc * TmpData.L_Vc_gaine_MTA * Math.Max(0.0, Theta_moy - Theta_vc);
                phi_pertes_hvc_gaines_MTA = TmpData.U_Moy_H_Vc * TmpData.L_H_Vc_gaine_MTA * Math.Max(0.0, Theta_moy - Theta_hvc);
            }

            // Recomputes 20 °C and the unheated-zone temperature with the same formula as the
            // branches, so these losses use the current B2nd and outdoor temperature.
            Theta_vc = 20;
            // Heated-volume distribution loss plus the duct share. For example, U 0.3, L 10 and
            // Theta_moy 60 give 0.3 × 10 × 40 = 120.
            Phi_Pertes_Vc = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte * TmpData.U_Moy_Vc * TmpData.L_Vc * Math.Max(0, Theta_moy - Theta_vc) + phi_pertes_vc_gaines_MTA;
            Theta_hvc = B2nd * Theta_vc + (1 - B2nd) * ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur;
            ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_pertes_hvc = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_pertes_mixte * TmpData.U_Moy_H_Vc * TmpData.L_H_Vc * Math.Max(0, Theta_moy - Theta_hvc) + phi_pertes_hvc_gaines_MTA;

            // Calcul des auxiliaires générateur+circulateur
            Waux = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ * TmpData.P_Aux + C_aux_gene;

            ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_aux_vc = TmpData.P_Circ_Vc * Waux + Phi_recup;
            // Mirrors the value just written on the parent.
            Phi_Aux_Vc = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_aux_vc;
            ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys = Phi_Sys_Prim + ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_pertes_hvc + Phi_Pertes_Vc;
            // From here on Phi_Sys_Prim holds the full system energy: the primary sum plus both
            // distribution losses.
            Phi_Sys_Prim = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys;

            // Routing rule. A zero heating energy hands every total to the ECS engine and clears
            // this engine's outputs. Otherwise this engine keeps them and the ECS engine's outputs
            // are cleared. The comparison is an exact double equality.
            if (Q_prim_CH == 0)
            {
                // The ECS engine receives the system energy, auxiliaries, both losses and the mean
                // temperature computed by this call.
                MonMoteurAssocieECS.Phi_Sys_Prim_Ecs = Phi_Sys_Prim;
                MonMoteurAssocieECS.W_aux_e = Waux;
                MonMoteurAssocieECS.phi_pertes_hvc_prim_e = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_pertes_hvc;
                MonMoteurAssocieECS.phi_pertes_vc_prim_e = Phi_Pertes_Vc;
                MonMoteurAssocieECS.theta_moy_prim_e = Theta_moy;
                // This sets id_encl_e to 1 as soon as any ECS group has i_ecs equal to 1 at the
                // current simulation time. The flag is cleared before the scan each hour, and the
                // loop condition stops scanning once it is set.
                MonMoteurAssocieECS.id_encl_e = 0;
                // TempsSimulation.Valeur serves as the index into each group's i_ecs series, so
                // every series must cover the current simulation time.
                for (int i = 0; i < MonMoteurAssocieECS.Dist_Second_ECS_Collection.Count & MonMoteurAssocieECS.id_encl_e == 0; i++)
                {
                    if (MonMoteurAssocieECS.Dist_Second_ECS_Collection[i].i_ecs[((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur] == 1)
                    {
                        MonMoteurAssocieECS.id_encl_e = 1;
                    }
                }
                // Heating-side outputs and the parent's unheated loss are cleared. The parent's
                // Q_sys and Phi_aux_vc keep the values computed above.
                Phi_Sys_Prim = 0;
                Waux = 0;
                ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_pertes_hvc = 0;
                Phi_Pertes_Vc = 0;
                Theta_moy = 0;
                // Ends the call early so that the cleared values are what the caller reads.
                return;
            }
            else
            {
                // Heating keeps the totals, and the ECS engine's outputs are cleared so that
                // nothing is counted twice.
                MonMoteurAssocieECS.Phi_Sys_Prim_Ecs = 0;
                MonMoteurAssocieECS.W_aux_e = 0;
                MonMoteurAssocieECS.phi_pertes_hvc_prim_e = 0;
                MonMoteurAssocieECS.phi_pertes_vc_prim_e = 0;
                MonMoteurAssocieECS.theta_moy_prim_e = 0;
            }

        }


        /// <summary>
        /// Does nothing; the computation happens in Init_OnNewHour.
        /// </summary>
        public void Initialise()
        {
        }


        /// <summary>
        /// Does nothing at the end of the simulation.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Writes one tab-separated header line for the distribution debug file and then closes the
        /// writer, so each call needs a newly opened StreamWriter. The column labels are French
        /// descriptions that include units and ranges.
        /// </summary>
        public void Entetes_Colonnes_File_Debug_Chc(System.IO.StreamWriter NomDuStream)
        {
            string header = null;
            header = "Nom du réseau intergpe chaud";
            header = header + "\tIndex intergpe chaud";
            header = header + "\tRaccordé à la génération";
            header = header + "\tNb de groupe raccordé";
            header = header + "\tGroupe raccordé Index numéro";
            header = header + "\tNom Gestion regul distrib. intergpe chaud";
            header = header + "\tIndex Gestion regul distrib. intergpe chaud";
            header = header + "\tNb de distributions secondaires en chaud (data)";
            header = header + "\tNom de la distribution secondaire";
            header = header + "\tIndex de la distribution secondaire";
            header = header + "\tm_IdBoucheConduit Indice du bouche conduit où se trouve l'emetteur contenant cette distribution";
            header = header + "\tIsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit";
            header = header + "\tId_Groupe Indice de groupe";
            header = header + "\tType_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3";
            header = "Theta_Max_Ch Température maximale de la distribution intergroupes en chauffage °C double 0 100";
            header = header + "\tType_Prim_Chaud Type de réseau de distribution primaire 0 : réseau de distribution virtuel sans pertes,1 : réseau de distribution physique 1 - RT_Type_2nd 0 3";
            header = header + "\tPAS DE TEMPS : ";
            header = header + "\tAdess Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en refroidissement. - double 0 1";
            header = header + "\tDelta_Fonc Indicateur de débit dans le réseau primaire - int 0 1";
            header = header + "\tMod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1";
            header = header + "\tPhi_ds_req énergie de chauffage/refroidissement totale requise en entrée du réseau primaire Wh double 0 infini";
            header = header + "\tm_Qnom Débit nominal du réseau primaire(dimensionnement) m3/h double -infini infini: ";
            header = header + "\tm_Qresid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini";
            header = header + "\tm_Qtot_Req Débit total requis par les réseaux de distributions secondaires m3/h double -infini infini";
            header = header + "\tRat_Bes_Gr Ratio des besoins de chauffage/refroidissement d’un groupe relié à un réseau primaire sur la somme de tous les besoins de chauffage/refroidissement du réseau primaire - Dictionary[int,double] 0 1 -= {0}, Valeur = {1}";
            header = header + "\tRat_Surf_Dess_Gr Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en chauffage/refroidissement- Dictionary[int,double] 0 1= {0}, Valeur = {1}";
            header = header + "\tRat_Surf_Gr Ratio de la surface du groupe gr sur la surface totale desservie par le réseau de distribution primaire en chauffage/refroidissement - Dictionary[int,double] 0 1= {0}, Valeur = {1}";
            header = header + "\tSum_Agr_Prim surface totale des groupes desservie par le réseau de distribution primaire m2 double 0 +infini";
            header = header + "\tTheta_air_aval_eq Température d’air équivalente vu par la distribution intergroupes. °C double -infini infini";
            header = header + "\tTheta_Depart Température du départ du réseau primaire °C double -infini infini";
            header += "\tTheta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100";
            header = header + "\tm_IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit bool false";
            header += "\tTheta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100";
            header = header + "\tDelta_Fonc Indicateur de débit dans le réseau secondaire - int 0 1";
            header = header + "\tm_Irelance Indicateur de période de relance au pas de temps h, à transmettre au réseau de distribution primaire - bool false true";
            header = header + "\tMod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1";
            header = header + "\tQ2nd_Resid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini";
            header = header + "\tQeff Débit volumique effectif totale dans le réseau secondaire m3/h double -infini infini";
            header = header + "\tQnom Débit volumique nominal dans le réseau secondaire 1 m3/h double -infini infini";
            header = header + "\tTheta_Depart_2nd Température du départ du réseau secondaire au pas de temps h °C double -infini infini";
            header = header + "\tTheta_Retour_2nd Température du retour du réseau secondaire au pas de temps h °C double -infini infini";
            header = header + "\tType_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3 -";
            header = header + "\tMois";
            header = header + "\tJour";
            header = header + "\tPas";
            header = header + "\tTheta_amb";
            header = header + "\tTheta_vc";
            header = header + "\tText";
            header = header + "\tsomme_besoins";
            header = header + "\tTheta_2nd_e";
            header = header + "\tTemp Eau";
            // Closing the StreamWriter also closes its underlying stream, so the caller cannot
            // append after this call.
            NomDuStream.WriteLine(header);
            NomDuStream.Close();

        }

        /// <summary>
        /// XML counterpart of the text header. It initialises the shared Debogage.classeursMixte
        /// workbook with the named sheet, then appends one header row to its Worksheet/Table
        /// element. Element returns null when the path is missing, so the initialisation must
        /// create both elements.
        /// </summary>
        public void Entetes_Colonnes_File_XML_Debug_Chc()
        {
            Debogage.InitialiserTableauXML(ref Debogage.classeursMixte, "Intergroupe Mixte (ECS Chaud)");
            var tableau2 = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
            var header = new XElement(Debogage.ss + "Row");
            header.Add(Debogage.CreerCelluleXML("Theta_Max_Ch Température maximale de la distribution intergroupes en chauffage °C double 0 100"));
            header.Add(Debogage.CreerCelluleXML("Type_Prim_Chaud Type de réseau de distribution primaire 0 : réseau de distribution virtuel sans pertes,1 : réseau de distribution physique 1 - RT_Type_2nd 0 3"));
            header.Add(Debogage.CreerCelluleXML("PAS DE TEMPS : "));
            header.Add(Debogage.CreerCelluleXML("Adess Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en refroidissement. - double 0 1"));
            header.Add(Debogage.CreerCelluleXML("Delta_Fonc Indicateur de débit dans le réseau primaire - int 0 1"));
            header.Add(Debogage.CreerCelluleXML("Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1"));
            header.Add(Debogage.CreerCelluleXML("Phi_ds_req énergie de chauffage/refroidissement totale requise en entrée du réseau primaire Wh double 0 infini"));
            header.Add(Debogage.CreerCelluleXML("m_Qnom Débit nominal du réseau primaire(dimensionnement) m3/h double -infini infini: "));
            header.Add(Debogage.CreerCelluleXML("m_Qresid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("m_Qtot_Req Débit total requis par les réseaux de distributions secondaires m3/h double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Rat_Bes_Gr Ratio des besoins de chauffage/refroidissement d’un groupe relié à un réseau primaire sur la somme de tous les besoins de chauffage/refroidissement du réseau primaire - Dictionary[int,double] 0 1 -= {0}, Valeur = {1}"));
            header.Add(Debogage.CreerCelluleXML("Rat_Surf_Dess_Gr Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en chauffage/refroidissement- Dictionary[int,double] 0 1= {0}, Valeur = {1}"));
            header.Add(Debogage.CreerCelluleXML("Rat_Surf_Gr Ratio de la surface du groupe gr sur la surface totale desservie par le réseau de distribution primaire en chauffage/refroidissement - Dictionary[int,double] 0 1= {0}, Valeur = {1}"));
            header.Add(Debogage.CreerCelluleXML("Sum_Agr_Prim surface totale des groupes desservie par le réseau de distribution primaire m2 double 0 +infini"));
            header.Add(Debogage.CreerCelluleXML("Theta_air_aval_eq Température d’air équivalente vu par la distribution intergroupes. °C double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Theta_Depart Température du départ du réseau primaire °C double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100"));
            header.Add(Debogage.CreerCelluleXML("m_IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit bool false"));
            header.Add(Debogage.CreerCelluleXML("Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100"));
            header.Add(Debogage.CreerCelluleXML("Delta_Fonc Indicateur de débit dans le réseau secondaire - int 0 1"));
            header.Add(Debogage.CreerCelluleXML("m_Irelance Indicateur de période de relance au pas de temps h, à transmettre au réseau de distribution primaire - bool false true"));
            header.Add(Debogage.CreerCelluleXML("Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1"));
            header.Add(Debogage.CreerCelluleXML("Q2nd_Resid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Qeff Débit volumique effectif totale dans le réseau secondaire m3/h double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Qnom Débit volumique nominal dans le réseau secondaire 1 m3/h double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Theta_Depart_2nd Température du départ du réseau secondaire au pas de temps h °C double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Theta_Retour_2nd Température du retour du réseau secondaire au pas de temps h °C double -infini infini"));
            header.Add(Debogage.CreerCelluleXML("Type_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3 -"));
            header.Add(Debogage.CreerCelluleXML("Mois"));
            header.Add(Debogage.CreerCelluleXML("Jour"));
            header.Add(Debogage.CreerCelluleXML("Pas"));
            header.Add(Debogage.CreerCelluleXML("Theta_amb"));
            header.Add(Debogage.CreerCelluleXML("Theta_vc"));
            header.Add(Debogage.CreerCelluleXML("Text"));
            header.Add(Debogage.CreerCelluleXML("somme_besoins"));
            header.Add(Debogage.CreerCelluleXML("Theta_2nd_e"));
            header.Add(Debogage.CreerCelluleXML("Temp Eau"));
            tableau2.Add(header);
        }


        /// <summary>
        /// Header for the detailed computation file. It is one tab-separated line whose columns
        /// follow the order in which Donnees_Colonnes_File_Debug_Seb writes its values, and the
        /// writer is closed afterwards.
        /// </summary>
        public void Entetes_Colonnes_File_Debug_Seb(System.IO.StreamWriter NomDuStream)
        {
            string header = null;
            header = "Mois";
            header = header + "\tJour";
            header = header + "\tPas de temps";
            header = header + "\tTemp_Ext";
            header = header + "\tTemp_Eau";
            header = header + "\tB2nd";
            header = header + "\tPhi_Sys_2nd_Ecs pour chaque gpe ECS";
            header = header + "\ttheta_2nd_e pour chaque gpe ECS";
            header = header + "\tsQeff pour chaque gpe CH";
            header = header + "\tTheta_dep_ds";
            header = header + "\tTheta_ret_ds";
            header = header + "\tQ_sys_ch_ds";
            header = header + "\tMod_pertes_ds";
            header = header + "\tNb_groupes";
            header = header + "\tId_Fonction";
            header = header + "\tIs_Maintenir_Temp_ECS";
            header = header + "\tIs_Maintenir_Temp_CH";
            header = header + "\tIs_volume_chauffe";
            header = header + "\tId_Regulation_Circ";
            header = header + "\ta";
            header = header + "\tb";
            header = header + "\tc";
            header = header + "\ta_CH";
            header = header + "\tb_CH";
            header = header + "\tc_CH";
            header = header + "\tTheta_in_prim_nom";
            header = header + "\tq_maintien_echangeur_ECS";
            header = header + "\tq_Maintien_Echangeur_CH";
            header = header + "\tNb_mod";
            header = header + "\tTheta_out_prim_maintien_echangeur_ECS";
            header = header + "\tTheta_Out_Prim_Maintien_Echangeur_CH";
            header = header + "\tEp_Iso_Echangeur_CH";
            header = header + "\tLambda_Iso_Echangeur_CH";
            header = header + "\tEp_Iso_Echangeur_ECS";
            header = header + "\tLambda_Iso_Echangeur_ECS";
            header = header + "\tU_ECS";
            header = header + "\tL_ECS";
            header = header + "\tU_Mixte";
            header = header + "\tL_Mixte";
            header = header + "\tU_Chauffage";
            header = header + "\tL_Chauffage";
            header = header + "\tR_module";
            header = header + "\tP_Aux_fct";
            header = header + "\tP_Aux_arret";
            header = header + "\tq_nom";
            header = header + "\tq_resid";
            header = header + "\tIs_prod_ECS_CH";
            header = header + "\tS_Module";
            header = header + "\tq_ECS_Mod";
            header = header + "\tq_ECS";
            header = header + "\tP_ECS";
            header = header + "\tP_CH";
            header = header + "\tClassGlobale.Cst_Cp_Eau";
            header = header + "\tClassGlobale.Cst_Rho_Eau";
            header = header + "\tTheta_2nd_e";
            header = header + "\tP_ECS_mod";
            header = header + "\tUA_HX_ECS_mod";
            header = header + "\tP_CH_mod";
            header = header + "\tUA_HX_CH_mod";
            header = header + "\tDTLM";
            header = header + "\tDelta_Te";
            header = header + "\tDelta_Ts";
            header = header + "\tTheta_in_prim_ECS";
            header = header + "\tTheta_out_prim_ECS";
            header = header + "\tTheta_in_prim_CH";
            header = header + "\tTheta_out_prim_CH";
            header = header + "\tq_prim_ECS";
            header = header + "\tQ_prim_ECS";
            header = header + "\tQ_prim_CH";
            header = header + "\tTemps_ECS";
            header = header + "\tq_prim_statique_ECS";
            header = header + "\tTheta_out_prim_statique_ECS";
            header = header + "\tTheta_in_prim_statique_ECS";
            header = header + "\tQ_prim_statique_ECS";
            header = header + "\tq_prim_statique_CH";
            header = header + "\tTheta_out_prim_statique_CH";
            header = header + "\tTheta_in_prim_statique_CH";
            header = header + "\tQ_prim_statique_CH";
            header = header + "\tTemps_statique_ECS";
            header = header + "\tTemps_statique_CH";
            header = header + "\tTemps_statique";
            header = header + "\tS_ech";
            header = header + "\tR_ech_ECS";
            header = header + "\tR_ech_CH";
            header = header + "\tR_si";
            header = header + "\tH_ech_ECS";
            header = header + "\tH_ech_CH";
            header = header + "\tH_ECS";
            header = header + "\tH_mixte";
            header = header + "\tH_chauffage";
            header = header + "\tH_module";
            header = header + "\tPhi_module";
            header = header + "\tPhi_module_ECS";
            header = header + "\tPhi_module_statique";
            header = header + "\tPhi_module_CH";
            header = header + "\tPhi_module_ECS_CH";
            header = header + "\tTheta_moy_ECS";
            header = header + "\tTheta_moy_CH";
            header = header + "\tTheta_moy_mixte_ECS_CH";
            header = header + "\tTheta_moy_statique_mixte";
            header = header + "\tTheta_moy_statique_CH";
            header = header + "\tTheta_moy_statique_ECS";
            header = header + "\tTheta_amb";
            header = header + "\tTheta_vc";
            header = header + "\tTheta_hvc";
            header = header + "\tTheta_moy_statique";
            header = header + "\tq_moyen";
            header = header + "\tC_aux_gene";
            header = header + "\tC_aux_gene_mod";
            header = header + "\tPhi_recup";
            header = header + "\tPhi_recup_mod";
            header = header + "\tq_ds_nom_ch";
            header = header + "\tq_prim_chauffage";
            header = header + "\tTemps_ECS_CH";
            header = header + "\tTemps_CH";
            header = header + "\tTemps_ECS_seule";
            header = header + "\tTemps_CH_seul";
            header += "\tTheta_out_prim";
            header = header + "\tQ_totale";
            header = header + "\tMod_circ";
            header = header + "\tb_therm";
            header = header + "\tMod_pertes";
            header = header + "\tTheta_dep";
            header = header + "\tTheta_ret";
            header = header + "\tL_vc";
            header = header + "\tL_hvc";
            header = header + "\tP_Aux";
            header = header + "\tP_Circ_Vc";
            header = header + "\tU_Moy_Vc";
            header = header + "\tU_Moy_H_Vc";
            header = header + "\tTheta_moy";
            header = header + "\tQ_Sys";
            header = header + "\tW_aux";
            header = header + "\tPhi_aux_vc";
            header = header + "\tPhi_pertes_vc";
            header = header + "\tTheta_vc";
            header = header + "\tTheta_hvc";
            header = header + "\tPhi_pertes_hvc";
            header = header + "\tPhi_Sys_Prim_Ecs";
            header = header + "\tW_aux_e";
            header = header + "\tphi_pertes_hvc_prim_e";
            header = header + "\tphi_pertes_vc_prim_e";
            header = header + "\ttheta_moy_prim_e";
            NomDuStream.WriteLine(header);
            NomDuStream.Close();
        }

        /// <summary>
        /// XML counterpart of the detailed header. It reinitialises the same shared workbook and
        /// appends the header row; its column list ends with Phi_Sys_Prim and Q_sys columns before
        /// the ECS outputs.
        /// </summary>
        public void Entetes_Colonnes_File_XML_Debug_Seb()
        {
            Debogage.InitialiserTableauXML(ref Debogage.classeursMixte, "Intergroupe Mixte (ECS Chaud)");
            var tableau2 = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
            var header = new XElement(Debogage.ss + "Row");
            header.Add(Debogage.CreerCelluleXML("Mois"));
            header.Add(Debogage.CreerCelluleXML("Jour"));
            header.Add(Debogage.CreerCelluleXML("Pas de temps"));
            header.Add(Debogage.CreerCelluleXML("Temp_Ext"));
            header.Add(Debogage.CreerCelluleXML("Temp_Eau"));
            header.Add(Debogage.CreerCelluleXML("B2nd"));
            header.Add(Debogage.CreerCelluleXML("Phi_Sys_2nd_Ecs pour chaque gpe ECS"));
            header.Add(Debogage.CreerCelluleXML("theta_2nd_e pour chaque gpe ECS"));
            header.Add(Debogage.CreerCelluleXML("sQeff pour chaque gpe CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_dep_ds"));
            header.Add(Debogage.CreerCelluleXML("Theta_ret_ds"));
            header.Add(Debogage.CreerCelluleXML("Q_sys_ch_ds"));
            header.Add(Debogage.CreerCelluleXML("Mod_pertes_ds"));
            header.Add(Debogage.CreerCelluleXML("Nb_groupes"));
            header.Add(Debogage.CreerCelluleXML("Id_Fonction"));
            header.Add(Debogage.CreerCelluleXML("Is_Maintenir_Temp_ECS"));
            header.Add(Debogage.CreerCelluleXML("Is_Maintenir_Temp_CH"));
            header.Add(Debogage.CreerCelluleXML("Is_volume_chauffe"));
            header.Add(Debogage.CreerCelluleXML("Id_Regulation_Circ"));
            header.Add(Debogage.CreerCelluleXML("a"));
            header.Add(Debogage.CreerCelluleXML("b"));
            header.Add(Debogage.CreerCelluleXML("c"));
            header.Add(Debogage.CreerCelluleXML("a_CH"));
            header.Add(Debogage.CreerCelluleXML("b_CH"));
            header.Add(Debogage.CreerCelluleXML("c_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_in_prim_nom"));
            header.Add(Debogage.CreerCelluleXML("q_maintien_echangeur_ECS"));
            header.Add(Debogage.CreerCelluleXML("q_Maintien_Echangeur_CH"));
            header.Add(Debogage.CreerCelluleXML("Nb_mod"));
            header.Add(Debogage.CreerCelluleXML("Theta_out_prim_maintien_echangeur_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_Maintien_Echangeur_CH"));
            header.Add(Debogage.CreerCelluleXML("Ep_Iso_Echangeur_CH"));
            header.Add(Debogage.CreerCelluleXML("Lambda_Iso_Echangeur_CH"));
            header.Add(Debogage.CreerCelluleXML("Ep_Iso_Echangeur_ECS"));
            header.Add(Debogage.CreerCelluleXML("Lambda_Iso_Echangeur_ECS"));
            header.Add(Debogage.CreerCelluleXML("U_ECS"));
            header.Add(Debogage.CreerCelluleXML("L_ECS"));
            header.Add(Debogage.CreerCelluleXML("U_Mixte"));
            header.Add(Debogage.CreerCelluleXML("L_Mixte"));
            header.Add(Debogage.CreerCelluleXML("U_Chauffage"));
            header.Add(Debogage.CreerCelluleXML("L_Chauffage"));
            header.Add(Debogage.CreerCelluleXML("R_module"));
            header.Add(Debogage.CreerCelluleXML("P_Aux_fct"));
            header.Add(Debogage.CreerCelluleXML("P_Aux_arret"));
            header.Add(Debogage.CreerCelluleXML("q_nom"));
            header.Add(Debogage.CreerCelluleXML("q_resid"));
            header.Add(Debogage.CreerCelluleXML("Is_prod_ECS_CH"));
            header.Add(Debogage.CreerCelluleXML("S_Module"));
            header.Add(Debogage.CreerCelluleXML("q_ECS_Mod"));
            header.Add(Debogage.CreerCelluleXML("q_ECS"));
            header.Add(Debogage.CreerCelluleXML("P_ECS"));
            header.Add(Debogage.CreerCelluleXML("P_CH"));
            header.Add(Debogage.CreerCelluleXML("ClassGlobale.Cst_Cp_Eau"));
            header.Add(Debogage.CreerCelluleXML("ClassGlobale.Cst_Rho_Eau"));
            header.Add(Debogage.CreerCelluleXML("Theta_2nd_e"));
            header.Add(Debogage.CreerCelluleXML("P_ECS_mod"));
            header.Add(Debogage.CreerCelluleXML("UA_HX_ECS_mod"));
            header.Add(Debogage.CreerCelluleXML("P_CH_mod"));
            header.Add(Debogage.CreerCelluleXML("UA_HX_CH_mod"));
            header.Add(Debogage.CreerCelluleXML("DTLM"));
            header.Add(Debogage.CreerCelluleXML("Delta_Te"));
            header.Add(Debogage.CreerCelluleXML("Delta_Ts"));
            header.Add(Debogage.CreerCelluleXML("Theta_in_prim_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_out_prim_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_in_prim_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_out_prim_CH"));
            header.Add(Debogage.CreerCelluleXML("q_prim_ECS"));
            header.Add(Debogage.CreerCelluleXML("Q_prim_ECS"));
            header.Add(Debogage.CreerCelluleXML("Q_prim_CH"));
            header.Add(Debogage.CreerCelluleXML("Temps_ECS"));
            header.Add(Debogage.CreerCelluleXML("q_prim_statique_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_out_prim_statique_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_in_prim_statique_ECS"));
            header.Add(Debogage.CreerCelluleXML("Q_prim_statique_ECS"));
            header.Add(Debogage.CreerCelluleXML("q_prim_statique_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_out_prim_statique_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_in_prim_statique_CH"));
            header.Add(Debogage.CreerCelluleXML("Q_prim_statique_CH"));
            header.Add(Debogage.CreerCelluleXML("Temps_statique_ECS"));
            header.Add(Debogage.CreerCelluleXML("Temps_statique_CH"));
            header.Add(Debogage.CreerCelluleXML("Temps_statique"));
            header.Add(Debogage.CreerCelluleXML("S_ech"));
            header.Add(Debogage.CreerCelluleXML("R_ech_ECS"));
            header.Add(Debogage.CreerCelluleXML("R_ech_CH"));
            header.Add(Debogage.CreerCelluleXML("R_si"));
            header.Add(Debogage.CreerCelluleXML("H_ech_ECS"));
            header.Add(Debogage.CreerCelluleXML("H_ech_CH"));
            header.Add(Debogage.CreerCelluleXML("H_ECS"));
            header.Add(Debogage.CreerCelluleXML("H_mixte"));
            header.Add(Debogage.CreerCelluleXML("H_chauffage"));
            header.Add(Debogage.CreerCelluleXML("H_module"));
            header.Add(Debogage.CreerCelluleXML("Phi_module"));
            header.Add(Debogage.CreerCelluleXML("Phi_module_ECS"));
            header.Add(Debogage.CreerCelluleXML("Phi_module_statique"));
            header.Add(Debogage.CreerCelluleXML("Phi_module_CH"));
            header.Add(Debogage.CreerCelluleXML("Phi_module_ECS_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_mixte_ECS_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_statique_mixte"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_statique_CH"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_statique_ECS"));
            header.Add(Debogage.CreerCelluleXML("Theta_amb"));
            header.Add(Debogage.CreerCelluleXML("Theta_vc"));
            header.Add(Debogage.CreerCelluleXML("Theta_hvc"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy_statique"));
            header.Add(Debogage.CreerCelluleXML("q_moyen"));
            header.Add(Debogage.CreerCelluleXML("C_aux_gene"));
            header.Add(Debogage.CreerCelluleXML("C_aux_gene_mod"));
            header.Add(Debogage.CreerCelluleXML("Phi_recup"));
            header.Add(Debogage.CreerCelluleXML("Phi_recup_mod"));
            header.Add(Debogage.CreerCelluleXML("q_ds_nom_ch"));
            header.Add(Debogage.CreerCelluleXML("q_prim_chauffage"));
            header.Add(Debogage.CreerCelluleXML("Temps_ECS_CH"));
            header.Add(Debogage.CreerCelluleXML("Temps_CH"));
            header.Add(Debogage.CreerCelluleXML("Temps_ECS_seule"));
            header.Add(Debogage.CreerCelluleXML("Temps_CH_seul"));
            header.Add(Debogage.CreerCelluleXML("Theta_out_prim"));
            header.Add(Debogage.CreerCelluleXML("Q_totale"));
            header.Add(Debogage.CreerCelluleXML("Mod_circ"));
            header.Add(Debogage.CreerCelluleXML("b_therm"));
            header.Add(Debogage.CreerCelluleXML("Mod_pertes"));
            header.Add(Debogage.CreerCelluleXML("Theta_dep"));
            header.Add(Debogage.CreerCelluleXML("Theta_ret"));
            header.Add(Debogage.CreerCelluleXML("L_vc"));
            header.Add(Debogage.CreerCelluleXML("L_hvc"));
            header.Add(Debogage.CreerCelluleXML("P_Aux"));
            header.Add(Debogage.CreerCelluleXML("P_Circ_Vc"));
            header.Add(Debogage.CreerCelluleXML("U_Moy_Vc"));
            header.Add(Debogage.CreerCelluleXML("U_Moy_H_Vc"));
            header.Add(Debogage.CreerCelluleXML("Theta_moy"));
            header.Add(Debogage.CreerCelluleXML("Q_Sys"));
            header.Add(Debogage.CreerCelluleXML("W_aux"));
            header.Add(Debogage.CreerCelluleXML("Phi_aux_vc"));
            header.Add(Debogage.CreerCelluleXML("Phi_pertes_vc"));
            header.Add(Debogage.CreerCelluleXML("Theta_vc"));
            header.Add(Debogage.CreerCelluleXML("Theta_hvc"));
            header.Add(Debogage.CreerCelluleXML("Phi_pertes_hvc"));
            header.Add(Debogage.CreerCelluleXML("Phi_Sys_Prim"));
            header.Add(Debogage.CreerCelluleXML("Q_sys"));
            header.Add(Debogage.CreerCelluleXML("Phi_Sys_Prim_Ecs"));
            header.Add(Debogage.CreerCelluleXML("W_aux_e"));
            header.Add(Debogage.CreerCelluleXML("phi_pertes_hvc_prim_e"));
            header.Add(Debogage.CreerCelluleXML("phi_pertes_vc_prim_e"));
            header.Add(Debogage.CreerCelluleXML("theta_moy_prim_e"));
            tableau2.Add(header);
        }

        /// <summary>
        /// Writes one data line for the distribution debug file and closes the writer. Numbers are
        /// converted with the invariant culture and passed through Debogage.ConvertirChaineNan.
        /// Lists are joined with '|', and the trailing separator is removed.
        /// </summary>
        public void Donnees_Colonnes_File_Debug_Chc(System.IO.StreamWriter NomDuStream)
        {
            string ligne2 = null;
            IMoteur_Gestion_Regulation_Intergroupe_Chaud TmpGesReg = Ges_Reg_Primaire_Chaud;
            NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud TmpGesRegData = Data.Ges_Reg_Primaire_Chaud;
            ligne2 = "";
            ligne2 = this.Data.Name;
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(this.Data.Index, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020ChaudData)this.Data).Id_Gen, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(this.List_Gr.Count, System.Globalization.CultureInfo.InvariantCulture));
            string chaineConcat = "";
            // Joins the group indices. For example, groups 3 and 5 become "3|5", and an empty list
            // gives an empty field.
            foreach (int nombre in this.List_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(nombre, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            ligne2 = ligne2 + "\t" + chaineConcat;
            ligne2 = ligne2 + "\t" + TmpGesRegData.Name;
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesRegData.Index, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesRegData.Dist_Second_Chaud_Collection.Count, System.Globalization.CultureInfo.InvariantCulture));

            // Il y a toujours 1 dist
            string Chaine1 = "";
            string Chaine2 = "";
            string Chaine3 = "";
            string Chaine4 = "";
            string Chaine5 = "";
            string Chaine6 = "";
            // Each data-side distribution adds its name, index, bouche conduit id, connection
            // flag, group id and type to six parallel '|'-joined fields.
            foreach (NORBEMEX_Data_Distribution_Groupe_Chaud TmpDistSec in TmpGesRegData.Dist_Second_Chaud_Collection)
            {
                Chaine1 = Chaine1 + TmpDistSec.Name + "|";
                Chaine2 = Chaine2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Index, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine3 = Chaine3 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.IdBoucheConduit, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine4 = Chaine4 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.IsConnectedToBoucheConduit, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine5 = Chaine5 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Id_Gr, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine6 = Chaine6 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Type_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            Chaine1 = Chaine1.TrimEnd('|');
            Chaine2 = Chaine2.TrimEnd('|');
            Chaine3 = Chaine3.TrimEnd('|');
            Chaine4 = Chaine4.TrimEnd('|');
            Chaine5 = Chaine5.TrimEnd('|');
            Chaine6 = Chaine6.TrimEnd('|');

            ligne2 = ligne2 + "\t" + Chaine1;
            ligne2 = ligne2 + "\t" + Chaine2;
            ligne2 = ligne2 + "\t" + Chaine3;
            ligne2 = ligne2 + "\t" + Chaine4;
            ligne2 = ligne2 + "\t" + Chaine5;
            ligne2 = ligne2 + "\t" + Chaine6;

            ligne2 = Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Theta_Max_Ch, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Type_Prim, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Adess, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Delta_Fonc, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Mod_pertes, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", TmpGesReg.Phi_ds_req, System.Globalization.CultureInfo.InvariantCulture)));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Qnom, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Qresid, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", TmpGesReg.Qtot_Req), System.Globalization.CultureInfo.InvariantCulture));
            chaineConcat = "";
            // Dictionary entries are written as key-value pairs joined by '|'. For example, {1:
            // 0.6, 2: 0.4} becomes "1-0.6|2-0.4".
            foreach (var kvp in TmpGesReg.Rat_Bes_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, System.Globalization.CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            ligne2 = ligne2 + "\t" + chaineConcat;
            chaineConcat = "";
            foreach (var kvp in TmpGesReg.Rat_Surf_Dess_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, System.Globalization.CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            ligne2 = ligne2 + "\t" + chaineConcat;
            chaineConcat = "";
            foreach (var kvp in TmpGesReg.Rat_Surf_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, System.Globalization.CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            ligne2 = ligne2 + "\t" + chaineConcat;
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Sum_Agr_Prim, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", TmpGesReg.Theta_air_aval_eq), System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", TmpGesReg.Theta_Depart), System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Theta_Max_Ch, System.Globalization.CultureInfo.InvariantCulture));

            Chaine1 = "";
            Chaine2 = "";
            Chaine3 = "";
            Chaine4 = "";
            Chaine5 = "";
            Chaine6 = "";
            string Chaine7 = "";
            string Chaine8 = "";
            string Chaine9 = "";
            string Chaine10 = "";
            string Chaine11 = "";
            // Live values from the engine-side distributions, as opposed to the data-side ones
            // above, each joined by '|' in collection order.
            foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
            {
                Chaine1 = Chaine1 + TmpDistSec.IsConnectedToBoucheConduit.ToString() + "|";
                Chaine2 = Chaine2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Theta_Max_Ch, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine3 = Chaine3 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Delta_Fonc, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine4 = Chaine4 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Irelance, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine5 = Chaine5 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine6 = Chaine6 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Q2nd_Resid, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine7 = Chaine7 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Qeff, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine8 = Chaine8 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Qnom, System.Globalization.CultureInfo.InvariantCulture) + "|");
                Chaine9 = Chaine9 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine10 = Chaine10 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine11 = Chaine11 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Type_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            Chaine1 = Chaine1.TrimEnd('|');
            Chaine2 = Chaine2.TrimEnd('|');
            Chaine3 = Chaine3.TrimEnd('|');
            Chaine4 = Chaine4.TrimEnd('|');
            Chaine5 = Chaine5.TrimEnd('|');
            Chaine6 = Chaine6.TrimEnd('|');
            Chaine7 = Chaine7.TrimEnd('|');
            Chaine8 = Chaine8.TrimEnd('|');
            Chaine9 = Chaine9.TrimEnd('|');
            Chaine10 = Chaine10.TrimEnd('|');
            Chaine11 = Chaine11.TrimEnd('|');
            ligne2 = ligne2 + "\t" + Chaine1;
            ligne2 = ligne2 + "\t" + Chaine2;
            ligne2 = ligne2 + "\t" + Chaine3;
            ligne2 = ligne2 + "\t" + Chaine4;
            ligne2 = ligne2 + "\t" + Chaine5;
            ligne2 = ligne2 + "\t" + Chaine6;
            ligne2 = ligne2 + "\t" + Chaine7;
            ligne2 = ligne2 + "\t" + Chaine8;
            ligne2 = ligne2 + "\t" + Chaine9;
            ligne2 = ligne2 + "\t" + Chaine10;
            ligne2 = ligne2 + "\t" + Chaine11;

            // Time stamp and temperatures close the line, using the parent's month, day and
            // simulation step counters.
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumMois.Valeur, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumJour.Valeur, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(this.Theta_amb, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(this.Theta_vc, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(somme_besoins, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(this.Theta_2nd_e, System.Globalization.CultureInfo.InvariantCulture));
            ligne2 = ligne2 + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur, System.Globalization.CultureInfo.InvariantCulture));
            NomDuStream.WriteLine(ligne2);
            NomDuStream.Close();
        }

        /// <summary>
        /// XML row for the distribution sheet. Scalar values become typed cells. The heating group
        /// values become typed cells when there is exactly one distribution and '|'-joined text
        /// cells otherwise.
        /// </summary>
        public void Donnees_Colonnes_File_XML_Debug_Chc()
        {
            IMoteur_Gestion_Regulation_Intergroupe_Chaud TmpGesReg = Ges_Reg_Primaire_Chaud;
            NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud TmpGesRegData = Data.Ges_Reg_Primaire_Chaud;

            var tableauXML = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
            var row = new XElement(Debogage.ss + "Row");

            string chaineConcat = "";
            foreach (int nombre in this.List_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(nombre, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');

            // Il y a toujours 1 dist
            string Chaine1 = "";
            string Chaine2 = "";
            string Chaine3 = "";
            string Chaine4 = "";
            string Chaine5 = "";
            string Chaine6 = "";
            foreach (NORBEMEX_Data_Distribution_Groupe_Chaud TmpDistSec in TmpGesRegData.Dist_Second_Chaud_Collection)
            {
                Chaine1 = Chaine1 + TmpDistSec.Name + "|";
                Chaine2 = Chaine2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Index, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine3 = Chaine3 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.IdBoucheConduit, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine4 = Chaine4 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.IsConnectedToBoucheConduit, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine5 = Chaine5 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Id_Gr, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                Chaine6 = Chaine6 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Type_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            Chaine1 = Chaine1.TrimEnd('|');
            Chaine2 = Chaine2.TrimEnd('|');
            Chaine3 = Chaine3.TrimEnd('|');
            Chaine4 = Chaine4.TrimEnd('|');
            Chaine5 = Chaine5.TrimEnd('|');
            Chaine6 = Chaine6.TrimEnd('|');

            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Theta_Max_Ch, -1));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpGesReg.Type_Prim)));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Adess, -1));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Delta_Fonc));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Mod_pertes, 2));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Phi_ds_req, 2));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Qnom, 2));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Qresid, 2));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Qtot_Req, 2));
            chaineConcat = "";
            foreach (var kvp in TmpGesReg.Rat_Bes_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, System.Globalization.CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            row.Add(Debogage.CreerCelluleXML(chaineConcat));
            chaineConcat = "";
            foreach (var kvp in TmpGesReg.Rat_Surf_Dess_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, System.Globalization.CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, System.Globalization.CultureInfo.InvariantCulture)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            row.Add(Debogage.CreerCelluleXML(chaineConcat));
            chaineConcat = "";
            foreach (var kvp in TmpGesReg.Rat_Surf_Gr)
            {
                chaineConcat += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, System.Globalization.CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value)) + "|";
            }
            chaineConcat = chaineConcat.TrimEnd('|');
            row.Add(Debogage.CreerCelluleXML(chaineConcat));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Sum_Agr_Prim, -1));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Theta_air_aval_eq, 2));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Theta_Depart, 2));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Theta_Max_Ch, -1));

            // A single distribution writes each value as its own cell, so the row keeps the same
            // width as with the joined text form.
            if (TmpGesReg.Dist_Second_Chaud_Collection.Count == 1)
            {
                row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpGesReg.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit)));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Theta_Max_Ch, -1));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Delta_Fonc));
                row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Irelance)));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Mod_pertes, -1));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Q2nd_Resid, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Qeff, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Qnom, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Depart_2nd, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Retour_2nd, 2));
                row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Type_2nd)));
            }
            else
            {
                Chaine1 = "";
                Chaine2 = "";
                Chaine3 = "";
                Chaine4 = "";
                Chaine5 = "";
                Chaine6 = "";
                string Chaine7 = "";
                string Chaine8 = "";
                string Chaine9 = "";
                string Chaine10 = "";
                string Chaine11 = "";
                foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                {
                    Chaine1 = Chaine1 + TmpDistSec.IsConnectedToBoucheConduit.ToString() + "|";
                    Chaine2 = Chaine2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Theta_Max_Ch, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine3 = Chaine3 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Delta_Fonc, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine4 = Chaine4 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Irelance, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine5 = Chaine5 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine6 = Chaine6 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Q2nd_Resid, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine7 = Chaine7 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Qeff, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine8 = Chaine8 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Qnom, System.Globalization.CultureInfo.InvariantCulture) + "|");
                    Chaine9 = Chaine9 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine10 = Chaine10 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine11 = Chaine11 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Type_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                }
                Chaine1 = Chaine1.TrimEnd('|');
                Chaine2 = Chaine2.TrimEnd('|');
                Chaine3 = Chaine3.TrimEnd('|');
                Chaine4 = Chaine4.TrimEnd('|');
                Chaine5 = Chaine5.TrimEnd('|');
                Chaine6 = Chaine6.TrimEnd('|');
                Chaine7 = Chaine7.TrimEnd('|');
                Chaine8 = Chaine8.TrimEnd('|');
                Chaine9 = Chaine9.TrimEnd('|');
                Chaine10 = Chaine10.TrimEnd('|');
                Chaine11 = Chaine11.TrimEnd('|');
                row.Add(Debogage.CreerCelluleXML(Chaine1));
                row.Add(Debogage.CreerCelluleXML(Chaine2));
                row.Add(Debogage.CreerCelluleXML(Chaine3));
                row.Add(Debogage.CreerCelluleXML(Chaine4));
                row.Add(Debogage.CreerCelluleXML(Chaine5));
                row.Add(Debogage.CreerCelluleXML(Chaine6));
                row.Add(Debogage.CreerCelluleXML(Chaine7));
                row.Add(Debogage.CreerCelluleXML(Chaine8));
                row.Add(Debogage.CreerCelluleXML(Chaine9));
                row.Add(Debogage.CreerCelluleXML(Chaine10));
                row.Add(Debogage.CreerCelluleXML(Chaine11));
            }
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumMois.Valeur)));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumJour.Valeur));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur));
            row.Add(Debogage.CreerCelluleXML(this.Theta_amb, -1));
            row.Add(Debogage.CreerCelluleXML(this.Theta_vc, -1));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur, -1));
            row.Add(Debogage.CreerCelluleXML(somme_besoins, 2));
            row.Add(Debogage.CreerCelluleXML(this.Theta_2nd_e, -1));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur, -1));
            tableauXML.Add(row);
        }

        /// <summary>
        /// Writes one line of every input and intermediate value of the last Init_OnNewHour, then
        /// closes the writer. When the simulation step is -1 or lower, only an empty line is
        /// written.
        /// </summary>
        public void Donnees_Colonnes_File_Debug_Seb(System.IO.StreamWriter NomDuStream)
        {
            ModuleAppartementRE2020MixteData TmpData = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Data as ModuleAppartementRE2020MixteData;
            IMoteur_Gestion_Regulation_Intergroupe_Chaud TmpGesReg = Ges_Reg_Primaire_Chaud;
            NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud TmpGesRegData = Data.Ges_Reg_Primaire_Chaud;

            string ligne = "";
            if (((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur > -1)
            {
                ligne = Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumMois.Valeur, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumJour.Valeur, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(B2nd, System.Globalization.CultureInfo.InvariantCulture));
                string Chaine1 = "";
                string Chaine2 = "";
                // One '|'-joined field per quantity, listing the ECS groups' demand and target
                // temperature in collection order.
                foreach (IMoteur_Distribution_Groupe_ECS TmpDistSec in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
                {
                    Chaine1 = Chaine1 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Phi_Sys_2nd_Ecs, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine2 = Chaine2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.theta_2nd_e, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                }
                Chaine1 = Chaine1.TrimEnd('|');
                Chaine2 = Chaine2.TrimEnd('|');
                ligne = ligne + "\t" + Chaine1;
                ligne = ligne + "\t" + Chaine2;

                string Chaine3 = "";
                string Chaine4 = "";
                string Chaine5 = "";
                string Chaine6 = "";

                foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                {
                    Chaine3 = Chaine3 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Qeff, System.Globalization.CultureInfo.InvariantCulture) + "|");
                    Chaine4 = Chaine4 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine5 = Chaine5 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    Chaine6 = Chaine6 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                }
                Chaine3 = Chaine3.TrimEnd('|');
                Chaine4 = Chaine4.TrimEnd('|');
                Chaine5 = Chaine5.TrimEnd('|');
                Chaine6 = Chaine6.TrimEnd('|');
                ligne = ligne + "\t" + Chaine3;
                ligne = ligne + "\t" + Chaine4;
                ligne = ligne + "\t" + Chaine5;
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_Sys_Prim, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Chaine6, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(List_Gr.Count, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Id_Fonction, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Is_Maintenir_Temp_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Is_Maintenir_Temp_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Id_Position, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Id_Regulation_Circ, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.a, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.b, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.c, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.a_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.b_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.c_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Theta_In_Prim_Nom, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.q_Maintien_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.q_Maintien_Echangeur_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Nb_Mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Theta_Out_Prim_Maintien_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Theta_Out_Prim_Maintien_Echangeur_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Ep_Iso_Echangeur_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Lambda_Iso_Echangeur_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Ep_Iso_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Lambda_Iso_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.U_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.L_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.U_Mixte, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.L_Mixte, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.U_Chauffage, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.L_Chauffage, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.R_Module, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.P_Aux_Fct, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.P_Aux_Arret, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.q_Nom, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.q_Resid, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Is_prod_ECS_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(S_Module, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_ECS_Mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_CH, System.Globalization.CultureInfo.InvariantCulture));
                // The same two constants whose product is the 1163 factor used in the energy
                // formulas.
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(1.163, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(1000d, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_2nd_e, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_ECS_mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(UA_HX_ECS_mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_CH_mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(UA_HX_CH_mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(DTLM, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Delta_Te, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Delta_Ts, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_statique_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_statique_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_statique_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_statique_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_statique_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_statique_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_statique_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_statique_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_statique_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_statique_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_statique, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(S_ech, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(R_ech_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(R_ech_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(R_si, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_ech_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_ech_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_mixte, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_chauffage, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_module, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_statique, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_ECS_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_mixte_ECS_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique_mixte, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique_ECS, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_amb, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_hvc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_moyen, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(C_aux_gene, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(C_aux_gene_mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_recup, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_recup_mod, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_ds_nom_ch, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_chauffage, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_ECS_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_CH, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_ECS_seule, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_CH_seul, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(B2nd, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpGesReg.Mod_pertes, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.Theta_In_Prim_Nom, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.L_Vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.L_Vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.P_Aux, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.P_Circ_Vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.U_Moy_Vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(TmpData.U_Moy_H_Vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Waux, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_aux_vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_Pertes_Vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_vc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_hvc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_pertes_hvc, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_Sys_Prim, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.Phi_Sys_Prim_Ecs, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.W_aux_e, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.phi_pertes_hvc_prim_e, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.phi_pertes_vc_prim_e, System.Globalization.CultureInfo.InvariantCulture));
                ligne = ligne + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.theta_moy_prim_e, System.Globalization.CultureInfo.InvariantCulture));
            }
            NomDuStream.WriteLine(ligne);
            NomDuStream.Close();
        }


        /// <summary>
        /// XML form of the detailed line, appended as one row to the shared workbook. One ECS group
        /// or one heating distribution produces typed cells; several produce '|'-joined text cells.
        /// </summary>
        public void Donnees_Colonnes_File_XML_Debug_Seb()
        {

            ModuleAppartementRE2020MixteData TmpData = ((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Data as ModuleAppartementRE2020MixteData;
            IMoteur_Gestion_Regulation_Intergroupe_Chaud TmpGesReg = Ges_Reg_Primaire_Chaud;
            NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud TmpGesRegData = Data.Ges_Reg_Primaire_Chaud;

            var tableau2 = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
            var row = new XElement(Debogage.ss + "Row");
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumMois.Valeur)));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).NumJour.Valeur));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).TempsSimulation.Valeur));
            row.Add(Debogage.CreerCelluleXML(Convert.ToDouble(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Ext.Valeur), -1));
            row.Add(Debogage.CreerCelluleXML(Convert.ToDouble(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Temp_Eau.Valeur), -1));
            row.Add(Debogage.CreerCelluleXML(B2nd, -1));

            // With one ECS group, its demand and target temperature become numeric cells.
            // Otherwise they become joined text.
            if (MonMoteurAssocieECS.Dist_Second_ECS_Collection.Count == 1)
            {
                row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.Dist_Second_ECS_Collection[0].Phi_Sys_2nd_Ecs, 2));
                row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.Dist_Second_ECS_Collection[0].theta_2nd_e, 2));
            }
            else
            {
                string chaineConcat1 = "";
                string chaineConcat2 = "";
                foreach (IMoteur_Distribution_Groupe_ECS TmpDistSec in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
                {
                    chaineConcat1 = chaineConcat1 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Phi_Sys_2nd_Ecs, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    chaineConcat2 = chaineConcat2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.theta_2nd_e, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                }
                chaineConcat1 = chaineConcat1.TrimEnd('|');
                chaineConcat2 = chaineConcat2.TrimEnd('|');
                row.Add(Debogage.CreerCelluleXML(chaineConcat1));
                row.Add(Debogage.CreerCelluleXML(chaineConcat2));
            }


            // With one heating distribution, the fourth cell is the regulation's Phi_ds_req. With
            // several, that position holds the parent's Q_sys.
            if (TmpGesReg.Dist_Second_Chaud_Collection.Count == 1)
            {
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Qeff, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Depart_2nd, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Retour_2nd, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Phi_ds_req, 2));
                row.Add(Debogage.CreerCelluleXML(TmpGesReg.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Mod_pertes, 2));
            }
            else
            {
                string chaineConcat1 = "";
                string chaineConcat2 = "";
                string chaineConcat3 = "";
                string chaineConcat4 = "";

                foreach (IMoteur_Distribution_Groupe_Chaud TmpDistSec in TmpGesReg.Dist_Second_Chaud_Collection)
                {
                    chaineConcat1 = chaineConcat1 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Qeff, System.Globalization.CultureInfo.InvariantCulture) + "|");
                    chaineConcat2 = chaineConcat2 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Depart_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    chaineConcat3 = chaineConcat3 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Theta_Retour_2nd, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                    chaineConcat4 = chaineConcat4 + Debogage.ConvertirChaineNan(Convert.ToString(TmpDistSec.Gestion_Regulation_Chaud.Mod_pertes, System.Globalization.CultureInfo.InvariantCulture)) + "|";
                }
                chaineConcat1 = chaineConcat1.TrimEnd('|');
                chaineConcat2 = chaineConcat2.TrimEnd('|');
                chaineConcat3 = chaineConcat3.TrimEnd('|');
                chaineConcat4 = chaineConcat4.TrimEnd('|');
                row.Add(Debogage.CreerCelluleXML(chaineConcat1));
                row.Add(Debogage.CreerCelluleXML(chaineConcat2));
                row.Add(Debogage.CreerCelluleXML(chaineConcat3));
                row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, -1));
                row.Add(Debogage.CreerCelluleXML(chaineConcat4));

            }
            row.Add(Debogage.CreerCelluleXML(List_Gr.Count));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpData.Id_Fonction)));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpData.Is_Maintenir_Temp_ECS)));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpData.Is_Maintenir_Temp_CH)));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpData.Id_Position)));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpData.Id_Regulation_Circ)));
            row.Add(Debogage.CreerCelluleXML(TmpData.a, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.b, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.c, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.a_CH, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.b_CH, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.c_CH, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Theta_In_Prim_Nom, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.q_Maintien_Echangeur_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.q_Maintien_Echangeur_CH, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Nb_Mod, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Theta_Out_Prim_Maintien_Echangeur_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(TmpData.Theta_Out_Prim_Maintien_Echangeur_CH, 2));
            row.Add(Debogage.CreerCelluleXML(TmpData.Ep_Iso_Echangeur_CH, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Lambda_Iso_Echangeur_CH, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Ep_Iso_Echangeur_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Lambda_Iso_Echangeur_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.U_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.L_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.U_Mixte, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.L_Mixte, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.U_Chauffage, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.L_Chauffage, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.R_Module, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.P_Aux_Fct, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.P_Aux_Arret, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.q_Nom, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.q_Resid, -1));
            row.Add(Debogage.CreerCelluleXML(Convert.ToString(TmpData.Is_prod_ECS_CH)));
            row.Add(Debogage.CreerCelluleXML(S_Module, -1));
            row.Add(Debogage.CreerCelluleXML(q_ECS_Mod, 2));
            row.Add(Debogage.CreerCelluleXML(q_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(P_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(P_CH, 2));
            // The constants whose product appears as 1163 in the computation.
            row.Add(Debogage.CreerCelluleXML(1.163, -1));
            row.Add(Debogage.CreerCelluleXML(1000d, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_2nd_e, 2));
            row.Add(Debogage.CreerCelluleXML(P_ECS_mod, 2));
            row.Add(Debogage.CreerCelluleXML(UA_HX_ECS_mod, 2));
            row.Add(Debogage.CreerCelluleXML(P_CH_mod, -1));
            row.Add(Debogage.CreerCelluleXML(UA_HX_CH_mod, 2));
            row.Add(Debogage.CreerCelluleXML(DTLM, -1));
            row.Add(Debogage.CreerCelluleXML(Delta_Te, -1));
            row.Add(Debogage.CreerCelluleXML(Delta_Ts, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_in_prim_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_out_prim_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_in_prim_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_out_prim_CH, 2));
            row.Add(Debogage.CreerCelluleXML(q_prim_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Q_prim_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Q_prim_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(q_prim_statique_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_out_prim_statique_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_in_prim_statique_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(Q_prim_statique_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(q_prim_statique_CH, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_out_prim_statique_CH, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_in_prim_statique_CH, -1));
            row.Add(Debogage.CreerCelluleXML(Q_prim_statique_CH, -1));
            row.Add(Debogage.CreerCelluleXML(Temps_statique_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_statique_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_statique, 2));
            row.Add(Debogage.CreerCelluleXML(S_ech, -1));
            row.Add(Debogage.CreerCelluleXML(R_ech_ECS, -1));
            row.Add(Debogage.CreerCelluleXML(R_ech_CH, -1));
            row.Add(Debogage.CreerCelluleXML(R_si, 2));
            row.Add(Debogage.CreerCelluleXML(H_ech_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(H_ech_CH, 2));
            row.Add(Debogage.CreerCelluleXML(H_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(H_mixte, 2));
            row.Add(Debogage.CreerCelluleXML(H_chauffage, 2));
            row.Add(Debogage.CreerCelluleXML(H_module, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_module, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_module_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_module_statique, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_module_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_module_ECS_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_mixte_ECS_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_statique_mixte, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_statique_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_statique_ECS, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_amb, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_vc, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_hvc, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_moy_statique, 2));
            row.Add(Debogage.CreerCelluleXML(q_moyen, 2));
            row.Add(Debogage.CreerCelluleXML(C_aux_gene, 2));
            row.Add(Debogage.CreerCelluleXML(C_aux_gene_mod, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_recup, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_recup_mod, 2));
            row.Add(Debogage.CreerCelluleXML(q_ds_nom_ch, 2));
            row.Add(Debogage.CreerCelluleXML(q_prim_chauffage, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_ECS_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_CH, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_ECS_seule, 2));
            row.Add(Debogage.CreerCelluleXML(Temps_CH_seul, 2));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim, 2));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, 2));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Mod_circ, -1));
            row.Add(Debogage.CreerCelluleXML(B2nd, -1));
            row.Add(Debogage.CreerCelluleXML(TmpGesReg.Mod_pertes, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.Theta_In_Prim_Nom, -1));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Theta_out_prim, 2));
            row.Add(Debogage.CreerCelluleXML(TmpData.L_Vc, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.L_H_Vc, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.P_Aux, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.P_Circ_Vc, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.U_Moy_Vc, -1));
            row.Add(Debogage.CreerCelluleXML(TmpData.U_Moy_H_Vc, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_moy, 2));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, 2));
            row.Add(Debogage.CreerCelluleXML(Waux, -1));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_aux_vc, -1));
            row.Add(Debogage.CreerCelluleXML(Phi_Pertes_Vc, 2));
            row.Add(Debogage.CreerCelluleXML(Theta_vc, -1));
            row.Add(Debogage.CreerCelluleXML(Theta_hvc, -1));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Phi_pertes_hvc, 2));
            row.Add(Debogage.CreerCelluleXML(Phi_Sys_Prim, -1));
            row.Add(Debogage.CreerCelluleXML(((ModuleAppartementRE2020MixteMoteur)MonObjetParent).Q_sys, -1));
            row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.Phi_Sys_Prim_Ecs, -1));
            row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.W_aux_e, -1));
            row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.phi_pertes_hvc_prim_e, -1));
            row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.phi_pertes_vc_prim_e, -1));
            row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.theta_moy_prim_e, -1));
            tableau2.Add(row);
        }

        #endregion

    }

}
