/*
 * Simulates, hour by hour, a double-flow air-handling unit that mixes fresh and recirculated air.
 * The constructor builds a chain of components and links each to its neighbour through Set_System:
 * extract fan, heat exchanger inside an antifreeze stage, mixing box, supply fan, preheating coil,
 * then either a humidifier and precooling coil or a summer humidifier, with a supply dispatcher
 * last. Each hour, Run_System sets the setpoints that depend on authorisations, then the fresh-air
 * temperature, the mass balance and fan powers, and Get_Conso runs the dispatcher to get
 * consumption. Delegates pick the fresh-air temperature source, the exchanger loader and the
 * fresh-air rate rule, and an end-of-hour handler writes the outputs.
 */
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Inherits from the mechanical-ventilation base, which supplies the members used here but not
    /// declared here: m_i_rafnoc_active, m_Ca, m_b, m_Ivent, Cadenceur, Climat and the base Copy
    /// overload.
    /// </summary>
    class COMETH_Centrale_Double_Flux_DAC : COMETH_Ventilation_Mecanique_Lorvolia
    {
        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;

        /// <summary>
        /// Last link of the supply chain. Get_Conso links it to m_Avant_Dernier each hour, or to
        /// the supply fan while rafnoc is active.
        /// </summary>
        COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;
        /// <summary>
        /// Component the dispatcher normally links to. It is the precooling coil when there is no
        /// summer humidifier, the summer humidifier when that is direct, and the preheating coil
        /// when it is indirect.
        /// </summary>
        COMETH_System_Ventilation_Mecanique m_Avant_Dernier;

        /// <summary>
        /// Antifreeze stage that wraps the actual exchanger, which is held in its Echangeur
        /// property. Both receive the same fresh-air temperature from the loader delegate.
        /// </summary>
        I_COMETH_Echangeur_Antigel m_Echangeur_Securite_Antigel;

        COMETH_Boite_Melange_DAC m_Boite_Melange;
        COMETH_Batterie_Prechaud m_Batterie_Prechaud;
        I_COMETH_Humidificateur m_Humidificateur;
        /// <summary>
        /// Null when no summer humidifier type is configured. Has_Humidificateur_Ete tests exactly
        /// this.
        /// </summary>
        COMETH_Humidificateur_Ete m_Humidificateur_Ete;
        COMETH_Batterie_Prefroid m_Batterie_Prefroid;
        /// <summary>
        /// Null means no well of that kind. Assigning Puits_Climatique also changes the temperature
        /// and fresh-air delegates.
        /// </summary>
        COMETH_Puits_Climatique? m_Puits_Climatique;
        COMETH_Puits_Hydraulique? m_Puits_Hydraulique;

        COMETH_Ventil_Specifique_Souffle m_Ventil_Specifique_Soufflage_AN;
        /// <summary>
        /// Written at the end of each hour from the first supply terminal's flow, m_Ca and the
        /// share the exchanger does not recover. H_vent returns it.
        /// </summary>
        double m_H_vent;

        int m_Id_Puits_Climatique;
        int m_Id_Puits_Hydraulique;
        RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;
        double m_Efficacite_PH;
        double m_UA_echPH;

        /// <summary>
        /// Configured setpoints. Run_System restores them each hour while the matching
        /// authorisation is on and overrides them otherwise.
        /// </summary>
        protected double m_T_cons_prechaud;
        protected double m_W_cons;

        protected E_Type_Humidification_Ete m_Type_Humidification_Ete;
        protected double m_Theta_i_base;
        protected double m_Delta_Theta_i_1;
        protected double m_Delta_Theta_i_2;
        protected double m_Rendement_Humidificateur_Ete;
        protected double m_T_cons_prefroid;
        protected double m_T_ex_prechaud;
        protected double m_T_ex_prefroid;

        protected double m_Theta_dim_fr;
        protected double m_T_sec_h_rep_LIM;
        protected double m_P_elec_ech;

        /// <summary>
        /// Mass flow sent outside: extracted plus fresh minus supplied. Run_System computes it, and
        /// the unbalanced loader and Qm_Air_Extrait use it.
        /// </summary>
        protected double m_Qm_Rejete;
        protected double m_Qm_Air_Repris;
        protected double m_Qm_Air_Souffle;
        /// <summary>
        /// Two entries each, indexed by m_Ven_State, which Run_System clamps to 0 or 1.
        /// </summary>
        public double[] m_Pvent_tab_rep;
        public double[] m_Pvent_tab_souf;

        /// <summary>
        /// Sum of all terminals' Ven_State, clamped to 1 whenever it is non-zero.
        /// </summary>
        protected int m_Ven_State;

        /// <summary>
        /// Values returned by the Aut_Fr_pro, Theta_op_act and Theta_op_desact getters.
        /// </summary>
        int m_Aut_Fr_pro;
        double m_Theta_op_act;
        double m_Theta_op_desact;
        protected double m_T_air_int_moy;

        /// <summary>
        /// Winter and summer occupied fresh-air mass flows summed by Calcul_Qm_AN_occ.
        /// InitPuitsHydraulique divides by them.
        /// </summary>
        public double Qm_AN_occ_hiv { get; set; }
        public double Qm_AN_occ_ete { get; set; }

        /// <summary>
        /// Fresh-air mass flow set by Get_Qm_air_neuf_horaire_Puits. Run_System uses it to give the
        /// supply fan its share of the hydraulic well's electric power.
        /// </summary>
        public double Qm_air_neuf { get; set; }
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        public double Theta_air_out_batt_ch { get; set; }
        public double Theta_air_out_batt_fr { get; set; }
        /// <summary>
        /// Effectiveness used to pull the fresh-air temperature toward the well's water outlet
        /// temperature. InitPuitsHydraulique sets it, either derived from Pch and Pfr or fixed at
        /// 0.65.
        /// </summary>
        public double E_batt_ch { get; set; }
        public double E_batt_fr { get; set; }
        public double Pch { get; set; }
        public double Pfr { get; set; }
        /// <summary>
        /// When this is Surventilation_Puits, a well's over-ventilation flag drives rafnoc and the
        /// summer flows use the terminals' rafnoc flows.
        /// </summary>
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }

        /// <summary>
        /// Returns the fresh-air ratio. Calcul_Taux_Qm_AN calls it whenever rafnoc is not active.
        /// </summary>
        D_Calcul_Taux_Type_CTA_DAC_Regulation Calcul_Taux_DAC_Regulation;

        /// <summary>
        /// Returns the fresh-air temperature stored into m_T_AN at each Run_System.
        /// </summary>
        D_Gestion_T_Puits_Climatique Calcul_T_AN;

        D_Calcul_T_Puits_Hydraulique Calcul_T_Puits_Hydraulique;

        D_Air_Neuf Init_Air_Neuf;

        double m_C_air_neuf;
        double m_C_eau_PH;

        /// <summary>
        /// Run_System calls this once the temperature and flows are known, to feed the exchanger.
        /// </summary>
        D_Load_Echangeur_Data Set_Data_Echangeur;

        /// <summary>
        /// Fresh-air temperature before the exchanger, before any hydraulic-well correction.
        /// </summary>
        double m_T_AN;
        /// <summary>
        /// Fresh-air ratio returned by Taux_AN and by the regulation rules outside the T_ENC to
        /// T_ENF band.
        /// </summary>
        protected double m_T_aux_AN;
        /// <summary>
        /// Bounds of the band of fresh-air temperature over which the standard and optimised rules
        /// raise the ratio linearly from m_T_aux_AN to 1.
        /// </summary>
        protected double m_T_ENC;
        protected double m_T_ENF;

        #region constructor & descructor
        /// <summary>
        /// Subscribes the end-of-hour handler, builds and links the chain, copies the settings and
        /// picks the rate rule. The order matters: Copy hands the extract terminal list to a bypass
        /// exchanger, so that list must be created first.
        /// </summary>
        public COMETH_Centrale_Double_Flux_DAC(NORBEMEX_Centrale_Double_Flux_DAC aCentrale_Double_Flux_DAC, COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia aData_Sortie_Ventilation_Mecanique) : base(aCentrale_Double_Flux_DAC, aData_Sortie_Ventilation_Mecanique)
        {
            Cadenceur.OnEndHour += new EventHandler(Set_Data_OnEndHourExtra);

            // Default source is the outdoor temperature. The Puits_Climatique setter replaces both
            // of these delegates.
            Calcul_T_AN = Calcul_T_Exterieure;

            Init_Air_Neuf = Init_Air_Neuf_Exterieur;

            m_Ventil_Specifique_Soufflage_AN = new COMETH_Ventil_Specifique_Souffle();

            // ventilateurs
            m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();

            // choix de l'équation de calcul de la température de l'air neuf en aval de l'échangeur de sécurité antigel (direct ou indirect)
            if (aCentrale_Double_Flux_DAC.Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Detaille)
            {
                // This branch installs a simple exchanger with Epsilon forced to 0.0, fed by the
                // balanced loader.
                Set_Data_Echangeur = Set_Data_Echangeur_Ven_Equilibree;
                m_Echangeur_Securite_Antigel = new COMETH_Echangeur_Securite_Antigel_Epsilon_Nul();
                m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Simple();
                m_Echangeur_Securite_Antigel.Echangeur.Epsilon = 0.0;
            }
            else if (aCentrale_Double_Flux_DAC.Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie) //Epsilon constant
            {
                Set_Data_Echangeur = Set_Data_Echangeur_Ven_Equilibree;
                // An Epsilon of zero selects the epsilon-zero antifreeze stage and any other value
                // the regular one. Is_ByPass then picks a bypass or a simple exchanger, which is
                // given the configured Epsilon.
                if (aCentrale_Double_Flux_DAC.Epsilon == 0)
                {
                    m_Echangeur_Securite_Antigel = new COMETH_Echangeur_Securite_Antigel_Epsilon_Nul();
                }
                else
                {
                    m_Echangeur_Securite_Antigel = new COMETH_Echangeur_Securite_Antigel();
                }
                if (aCentrale_Double_Flux_DAC.Is_ByPass)
                {
                    m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_ByPass();
                }
                else
                {
                    m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Simple();
                }
                m_Echangeur_Securite_Antigel.Echangeur.Epsilon = aCentrale_Double_Flux_DAC.Epsilon;
            }
            else //Epsilon méthode recapacité
            {
                // Capacity-rate branch. The unbalanced loader also feeds C_air_neuf and
                // C_air_repris_rejete each hour, and the epsilon function is chosen from the flow
                // arrangement before UA is set.
                Set_Data_Echangeur = Set_Data_Echangeur_Ven_Desequilibree;

                m_Echangeur_Securite_Antigel = new COMETH_Echangeur_Securite_Antigel();
                if (aCentrale_Double_Flux_DAC.Is_ByPass)
                {
                    m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Detaille_ByPass();
                    if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                    {
                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                    }
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                    {
                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                    }
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                    {
                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                    }
                    else
                    {
                        // Any other flow arrangement stops construction with a
                        // SimulationException. The branch without bypass does the same.
                        throw new SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                    }
                }
                else // Pas de bypass
                {
                    m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Detaille();
                    if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                    {
                        ((COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                    }
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                    {
                        ((COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                    }
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                    {
                        ((COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                    }
                    else
                    {
                        throw new SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                    }
                }
                ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).UA = aCentrale_Double_Flux_DAC.UA;
            }

            ((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel.Echangeur).Set_System((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel);

            // Boite Melange
            m_Boite_Melange = new COMETH_Boite_Melange_DAC();

            // Ventilateur_Soufflage
            m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();

            // Prechauffage
            m_Batterie_Prechaud = new COMETH_Batterie_Prechaud();

            // Humidificateur
            if (aCentrale_Double_Flux_DAC.Type_Humidification == E_Type_Humidification.Humidification_Vapeur)
            {
                m_Humidificateur = new COMETH_Humidificateur_Vapeur();
            }
            else
            {
                m_Humidificateur = new COMETH_Humidificateur_Pulverisation();
            }


            m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();


            // Prefroid
            m_Batterie_Prefroid = new COMETH_Batterie_Prefroid();


            // Chainage
            m_Ventilateur_Extraction.Set_System(this);


            // Created only when a summer humidifier type is set. Otherwise it stays null and the
            // Humidificateur_Ete_* getters, which dereference it, would throw.
            if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete != E_Type_Humidification_Ete.Aucun_Humidificateur_Ete)
            {
                // The summer humidifier (shared with 068_RT2012) takes its settings as properties.
                m_Humidificateur_Ete = new COMETH_Humidificateur_Ete
                {
                    Type_Humidification_Ete = aCentrale_Double_Flux_DAC.Type_Humidification_Ete,
                    Theta_i_base = aCentrale_Double_Flux_DAC.Theta_i_base,
                    Delta_Theta_i_1 = aCentrale_Double_Flux_DAC.Delta_Theta_i_1,
                    Delta_Theta_i_2 = aCentrale_Double_Flux_DAC.Delta_Theta_i_2,
                    Rendement_Humidificateur_Ete = aCentrale_Double_Flux_DAC.Rendement_Humidificateur_Ete
                };
            }

            // An indirect summer humidifier sits on the extract side, between the extract fan and
            // the antifreeze stage. Otherwise the stage links straight to the extract fan.
            if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect)
            {
                m_Humidificateur_Ete.Set_System(m_Ventilateur_Extraction);
                ((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel).Set_System(m_Humidificateur_Ete);
            }
            else
            {
                ((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel).Set_System(m_Ventilateur_Extraction);
            }



            // Supply side in order: mixing box after the antifreeze stage, supply fan after the
            // box, preheating coil after the fan.
            m_Boite_Melange.Set_System((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel);
            m_Ventilateur_Soufflage.Set_System(m_Boite_Melange);
            m_Batterie_Prechaud.Set_System(m_Ventilateur_Soufflage);
            // mise en place collection ventilateur dans ventilaetur soufflage
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();

            // With a summer humidifier, the winter humidifier and precooling coil are not linked
            // into the chain. A direct one follows the preheating coil; an indirect one leaves the
            // preheating coil as the last link.
            if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete != E_Type_Humidification_Ete.Aucun_Humidificateur_Ete)
            {
                if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct)
                {
                    m_Humidificateur_Ete.Set_System(m_Batterie_Prechaud);
                    m_Avant_Dernier = m_Humidificateur_Ete;
                }
                else if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect)
                {
                    m_Avant_Dernier = m_Batterie_Prechaud;
                }
                // Assigned only in this branch, because m_Humidificateur_Ete is null without a
                // summer humidifier.
                m_Humidificateur_Ete.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
                
            }
            else
            {
                ((COMETH_System_Ventilation_Mecanique)m_Humidificateur).Set_System(m_Batterie_Prechaud);
                m_Batterie_Prefroid.Set_System((COMETH_System_Ventilation_Mecanique)m_Humidificateur);

                // Without a summer humidifier the full chain ends preheat, humidifier, precool, so
                // the dispatcher follows the precooling coil.
                m_Avant_Dernier = m_Batterie_Prefroid;
            }
            m_Dispatcheur_Soufflage.Set_System(m_Avant_Dernier);

            // Every component is given the same list object as the supply fan, so terminals added
            // through Ventil_Specifique_Soufflage_Collection are seen by all of them.
            m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Echangeur_Securite_Antigel.Ventil_Specifique_Souffle_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Boite_Melange.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Batterie_Prechaud.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Humidificateur.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Batterie_Prefroid.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;

            // Must exist before Copy, which passes this list to a bypass exchanger.
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();

            // Two entries each, read with m_Ven_State as index in Run_System.
            m_Pvent_tab_rep = new double[2];
            m_Pvent_tab_souf = new double[2];

            Copy(aCentrale_Double_Flux_DAC);


            // Without recycling the ratio is always 1.0. With recycling, the standard or optimised
            // band rule applies.
            if (aCentrale_Double_Flux_DAC.Type_CTA_DAC == E_Type_CTA_DAC.CTA_DAC_Sans_Recyclage)
            {
                Calcul_Taux_DAC_Regulation = Calcul_Taux_CTA_DF_Hygienique;
            }
            else
            {
                if (aCentrale_Double_Flux_DAC.Type_Regulation == E_Type_Regulation.Regulation_optimisee)
                {
                    Calcul_Taux_DAC_Regulation = Calcul_Taux_CTA_DF_Recyclage_Regulation_Optimisee;
                }
                else
                {
                    Calcul_Taux_DAC_Regulation = Calcul_Taux_CTA_DF_Recyclage_Regulation_Standard;
                }
            }
            // Exposed as B2nd and copied each hour to the extract fan and the dispatcher.
            m_b = 1.0;

        }

        /// <summary>
        /// Finalizer that only drops managed references to arrays, collections, components and
        /// delegates.
        /// </summary>
        ~COMETH_Centrale_Double_Flux_DAC()
        {
            // libération tableaux
            m_Pvent_tab_rep = null;
            m_Pvent_tab_souf = null;

            // "liberation" collections
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;

            // liberation objets
            m_Ventilateur_Extraction = null;
            m_Ventilateur_Soufflage = null;
            m_Echangeur_Securite_Antigel.Echangeur = null;
            m_Echangeur_Securite_Antigel = null;
            m_Boite_Melange = null;
            m_Batterie_Prechaud = null;
            m_Humidificateur = null;
            m_Humidificateur_Ete = null;
            m_Batterie_Prefroid = null;
            m_Dispatcheur_Soufflage = null;
            m_Ventil_Specifique_Soufflage_AN = null;

            // liberation delegates
            Calcul_T_AN = null;
            Init_Air_Neuf = null;
            Set_Data_Echangeur = null;
        }

        #endregion

        #region accessor
        /// <summary>
        /// Both collections live on the fans, so reading or replacing them here acts on the fans'
        /// own properties.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get => m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection; set => m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value; }
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get => m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection; set => m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value; }

        /// <summary>
        /// Switches Calcul_T_AN and Init_Air_Neuf to the well-based methods whatever value is
        /// assigned, and stores the well.
        /// </summary>
        public COMETH_Puits_Climatique Puits_Climatique
        {
            get
            {
                return m_Puits_Climatique;
            }
            
            set
            {
                Calcul_T_AN = Calcul_T_Puits_Climatique;

                Init_Air_Neuf = Init_Air_Neuf_Puits_Climatique;

                m_Puits_Climatique = value;
            }
        }

        public COMETH_Puits_Hydraulique Puits_Hydraulique
        {
            get
            {
                return m_Puits_Hydraulique;
            }
            
            // Assigning a well runs InitPuitsHydraulique at once. Type_eff_echangeur, Pch, Pfr,
            // Synchro_Surventil_Puits and the supply terminals must therefore already be set.
            set
            {
                m_Puits_Hydraulique = value;

                InitPuitsHydraulique();
            }
        }

        public override int Id_Et { get => m_Id_Et; set => m_Id_Et = value; }
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }
        public override float[] Ivent { get => m_Ivent; set => m_Ivent = value; }
        /// <summary>
        /// Returns the configured ratio, not the hourly rate computed by the regulation rule.
        /// </summary>
        public override double Taux_AN { get => m_T_aux_AN; }
        public double T_ENC { get => m_T_ENC; set => m_T_ENC = value; }
        public double T_ENF { get => m_T_ENF; set => m_T_ENF = value; }
        public int Id_Puits_Climatique { get => m_Id_Puits_Climatique; set => m_Id_Puits_Climatique = value; }
        public int Id_Puits_Hydraulique { get => m_Id_Puits_Hydraulique; set => m_Id_Puits_Hydraulique = value; }
        public RT_Detail_Echangeur_PH Detail_Echangeur_PH { get => m_Detail_Echangeur_PH; set => m_Detail_Echangeur_PH = value; }
        public double Efficacite_PH { get => m_Efficacite_PH; set => m_Efficacite_PH = value; }
        public double UA_echPH { get => m_UA_echPH; set => m_UA_echPH = value; }
        public COMETH_Ventil_Specifique_Souffle Ventil_Specifique_Soufflage_AN { get => m_Ventil_Specifique_Soufflage_AN; set => m_Ventil_Specifique_Soufflage_AN = value; }

        public override double B2nd { get => m_b; set => m_b = value; }
        public override double T_air_int_moy => m_T_air_int_moy;
        public override int Aut_Ch => m_Aut_Eff_Ch;

        public override int Aut_Fr => m_Aut_Eff_Fr;

        public override int Aut_Fr_pro => m_Aut_Fr_pro;

        public override double Theta_op_act => m_Theta_op_act;

        public override double Theta_op_desact => m_Theta_op_desact;

        /// <summary>
        /// Sum of the preheating coil, humidifier and antifreeze stage. It is 0.0 while rafnoc is
        /// active, because Get_Conso then links the dispatcher past these components.
        /// </summary>
        public override double Q_Chaud
        {
            get
            {
                if (m_i_rafnoc_active == 1) { return 0.0; }
                else
                {
                    return m_Batterie_Prechaud.Q_Chaud + m_Humidificateur.Q_Chaud + m_Echangeur_Securite_Antigel.Q_Chaud;
                }
            }
        }

        public override double Q_Chaud_Antigel
        {
            get
            {
                if (m_i_rafnoc_active == 1) { return 0.0; }
                else
                {
                    return m_Echangeur_Securite_Antigel.Q_Chaud;
                }
            }
        }

        public override double Q_Chaud_Humidificateur
        {
            get
            {
                if (m_i_rafnoc_active == 1) { return 0.0; }
                else
                {
                    return m_Humidificateur.Q_Chaud;
                }
            }
        }

        public override double Q_Chaud_Prechaud
        {
            get
            {
                if (m_i_rafnoc_active == 1) { return 0.0; }
                else
                {
                    return m_Batterie_Prechaud.Q_Chaud;
                }
            }
        }

        /// <summary>
        /// Only the precooling coil counts as cooling, and it is 0.0 under rafnoc like the heating
        /// totals.
        /// </summary>
        public override double Q_Froid
        {
            get
            {
                if (m_i_rafnoc_active == 1) { return 0.0; }
                else
                {
                    return m_Batterie_Prefroid.Q_Froid;
                }
            }
        }
        /// <summary>
        /// Extract temperature is read from the antifreeze stage. The extracted flow is the
        /// rejected flow from the last Run_System.
        /// </summary>
        public override double T_Extrait { get => m_Echangeur_Securite_Antigel.T_Air_Extrait; }
        public override double Qm_Air_Extrait => m_Qm_Rejete;

        public override bool Has_Humidificateur_Ete
        {
            get
            {
                return m_Humidificateur_Ete != null;
            }
        }

        /// <summary>
        /// These getters read the summer humidifier directly, so a null m_Humidificateur_Ete makes
        /// them throw a NullReferenceException.
        /// </summary>
        public override double Humidificateur_Ete_Utilisation_h
        {
            get
            {
                return m_Humidificateur_Ete.Utilisation_h;
            }
        }

        public override double Humidificateur_Ete_w_Out
        {
            get
            {
                return m_Humidificateur_Ete.w_Out;
            }
        }

        public override double Humidificateur_Ete_w_In
        {
            get
            {
                return m_Humidificateur_Ete.w_In;
            }
        }

        public override double Humidificateur_Ete_Temperature_Out
        {
            get
            {
                return m_Humidificateur_Ete.Temperature_Out;
            }
        }

        public override double Humidificateur_Ete_Temperature_In
        {
            get
            {
                return m_Humidificateur_Ete.Temperature_In;
            }
        }

        public override double Humidificateur_Ete_Temperature_h_1
        {
            get
            {
                return m_Humidificateur_Ete.Temperature_h_2;
            }
        }

        #endregion

        #region Methodes Publiques

        /// <summary>
        /// Copies configuration into this unit and its exchanger, then calls the base Copy with a
        /// flag telling whether any well id is positive.
        /// </summary>
        public void Copy(NORBEMEX_Centrale_Double_Flux_DAC aCentrale_Double_Flux_DAC)
        {
            gh = aCentrale_Double_Flux_DAC.Index;
            m_Id_Et = aCentrale_Double_Flux_DAC.Id_Et;
            m_T_sec_h_rep_LIM = aCentrale_Double_Flux_DAC.T_sec_h_rep_LIM;
            m_P_elec_ech = aCentrale_Double_Flux_DAC.P_elec_ech;

            // Bypass thresholds apply only to exchangers implementing I_COMETH_Echangeur_ByPass.
            // Such an exchanger also receives the extract terminal list, which must already exist.
            if (m_Echangeur_Securite_Antigel.Echangeur is I_COMETH_Echangeur_ByPass)
            {
                ((I_COMETH_Echangeur_ByPass)m_Echangeur_Securite_Antigel.Echangeur).T_ext_bp_ete = aCentrale_Double_Flux_DAC.T_ext_bp_ete;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur_Securite_Antigel.Echangeur).T_ext_bp_hiver = aCentrale_Double_Flux_DAC.T_ext_bp_hiver;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur_Securite_Antigel.Echangeur).T_int_bp_ete = aCentrale_Double_Flux_DAC.T_int_bp_ete;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur_Securite_Antigel.Echangeur).T_int_bp_hiver = aCentrale_Double_Flux_DAC.T_int_bp_hiver;

                ((I_COMETH_Echangeur_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Ventil_Specifique_Repris_Collection = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
            }

            m_T_aux_AN = aCentrale_Double_Flux_DAC.T_aux_AN;
            m_T_ENC = aCentrale_Double_Flux_DAC.T_ENC;
            m_T_ENF = aCentrale_Double_Flux_DAC.T_ENF;
            m_T_cons_prechaud = aCentrale_Double_Flux_DAC.T_cons_prechaud;
            m_T_ex_prechaud = aCentrale_Double_Flux_DAC.T_ex_prechaud;

            m_W_cons = aCentrale_Double_Flux_DAC.W_cons;

            m_Type_Humidification_Ete = aCentrale_Double_Flux_DAC.Type_Humidification_Ete;
            m_Theta_i_base = aCentrale_Double_Flux_DAC.Theta_i_base;
            m_Delta_Theta_i_1 = aCentrale_Double_Flux_DAC.Delta_Theta_i_1;
            m_Delta_Theta_i_2 = aCentrale_Double_Flux_DAC.Delta_Theta_i_2;
            m_Rendement_Humidificateur_Ete = aCentrale_Double_Flux_DAC.Rendement_Humidificateur_Ete;

            m_T_cons_prefroid = aCentrale_Double_Flux_DAC.T_cons_prefroid;
            m_Theta_dim_fr = aCentrale_Double_Flux_DAC.Theta_dim_fr;
            m_T_ex_prefroid = aCentrale_Double_Flux_DAC.T_ex_prefroid;

            m_Id_Puits_Climatique = aCentrale_Double_Flux_DAC.Id_Puits_Climatique;
            bool Has_Puit = false;
            m_Id_Puits_Hydraulique = aCentrale_Double_Flux_DAC.Id_Puits_Hydraulique;
            m_Detail_Echangeur_PH = aCentrale_Double_Flux_DAC.Detail_Echangeur_PH;
            m_Efficacite_PH = aCentrale_Double_Flux_DAC.Efficacite_PH;
            m_UA_echPH = aCentrale_Double_Flux_DAC.UA_echPH;

            // For example, Id_Puits_Hydraulique 0 and Id_Puits_Climatique 3 give true; two ids of
            // zero or below give false.
            if (m_Id_Puits_Hydraulique > 0 || m_Id_Puits_Climatique > 0)
            {
                Has_Puit = true;
            }

            Copy(aCentrale_Double_Flux_DAC, Has_Puit);
        }

        /// <summary>
        /// Scans every extract and supply terminal without stopping early. Returns true if at least
        /// one IsRelieClim is true, and false when both lists are empty.
        /// </summary>
        public bool Check_IsRelieClim()
        {
            bool IsRelieClim = false;

            foreach (IMoteur_Ventil_Specifique_Repris VentSpec in Ventil_Specifique_Repris_Collection)
            {
                if (VentSpec.IsRelieClim == true)
                {
                    IsRelieClim = true;
                }
            }

            foreach (IMoteur_Ventil_Specifique_Souffle SoufSpec in Ventil_Specifique_Soufflage_Collection)
            {
                if (SoufSpec.IsRelieClim == true)
                {
                    IsRelieClim = true;
                }
            }

            return IsRelieClim;
        }

        /// <summary>
        /// Throws only when a direct summer humidifier coexists with a terminal linked to an
        /// air-conditioned group. An indirect or absent humidifier passes.
        /// </summary>
        public void Check_Coherence_Rafraichissement_Adiab()
        {
            if (m_Humidificateur_Ete != null
                && m_Humidificateur_Ete.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct
                && Check_IsRelieClim() == true)
            {
                throw new SimulationException("Ventilation_Mecanique (index:" + this.Index.ToString() + ", nom:" + this.Name + "): une centrale de ventilation disposant d'une fonction de rafraichissement adiabatique (humidificateur d'été) ne peut pas être reliée à un groupe climatisé.");
            }
        }

        /// <summary>
        /// Gives the antifreeze stage the mixing box's fresh-air flow, links the dispatcher for
        /// this hour and runs it. Run_System must come first. The link is reset on every call
        /// because rafnoc can change from one hour to the next.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            m_Echangeur_Securite_Antigel.Qm_air_neuf = m_Boite_Melange.Qm_air_neuf;

            if (m_i_rafnoc_active == 1)
            {
                // Linking straight to the supply fan leaves preheating, humidification and
                // precooling out of the run.
                m_Dispatcheur_Soufflage.Set_System(m_Ventilateur_Soufflage);
            }
            else
            {
                m_Dispatcheur_Soufflage.Set_System(m_Avant_Dernier);
            }
            m_Dispatcheur_Soufflage.Run_System();

            return m_Dispatcheur_Soufflage.Calcul_Conso_System();
        }

        /// <summary>
        /// This unit returns 0.0 from this and the next two outlet queries.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return 0.0;
        }

        public override double T_air_out()
        {
            return 0.0;
        }

        public override double W_air_out()
        {
            return 0.0;
        }

        /// <summary>
        /// Prepares the hour's inputs in order: setpoints, fresh-air temperature, flows and fan
        /// state, then the exchanger loader, which needs both m_T_AN and m_Qm_Rejete, then fan
        /// powers and the mean indoor temperature.
        /// </summary>
        public override void Run_System()
        {
            // Without heating authorisation, the preheat setpoint drops to -100, the humidity
            // target and antifreeze power to 0, and the antifreeze limit to -100. Otherwise the
            // configured values are put back.
            if(m_Aut_Eff_Ch == 0)
            {
                m_Batterie_Prechaud.T_cons_prechaud = -100.0;
                m_Batterie_Prechaud.T_ex_prechaud = 0.0;
                m_Humidificateur.W_cons = 0.0;
                m_Echangeur_Securite_Antigel.T_sec_h_rep_LIM = -100.0;
                m_Echangeur_Securite_Antigel.P_elec_ech = 0.0;
            }
            else
            {
                m_Batterie_Prechaud.T_cons_prechaud = m_T_cons_prechaud;
                m_Batterie_Prechaud.T_ex_prechaud = m_T_ex_prechaud;
                m_Humidificateur.W_cons = m_W_cons;
                m_Echangeur_Securite_Antigel.T_sec_h_rep_LIM = m_T_sec_h_rep_LIM;
                m_Echangeur_Securite_Antigel.P_elec_ech = m_P_elec_ech;
            }

            // Without cooling authorisation, the precooling setpoint rises to 100 and its other
            // two inputs go to 0. Otherwise the configured values are put back.
            if(m_Aut_Eff_Fr == 0)
            {
                m_Batterie_Prefroid.T_cons_prefroid = 100.0;
                m_Batterie_Prefroid.Theta_dim_fr = 0.0;
                m_Batterie_Prefroid.T_ex_prefroid = 0.0;
            }
            else
            {
                m_Batterie_Prefroid.T_cons_prefroid = m_T_cons_prefroid;
                m_Batterie_Prefroid.Theta_dim_fr = m_Theta_dim_fr;
                m_Batterie_Prefroid.T_ex_prefroid = m_T_ex_prefroid;
            }


            // Calcul de la temperature de l'air neuf en entrée de la boite de melange (Sortie du puit canadien)
            m_T_AN = Calcul_T_AN();

            // Reset before summing, because these fields still hold the previous hour's values.
            m_Ven_State = 0;
            m_Qm_Air_Repris = 0.0;
            m_Qm_Air_Souffle = 0.0;

            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection) 
            { 
                m_Qm_Air_Repris += VS.Rho_Int * VS.Qv_rep_cond;
                m_Ven_State += VS.Ven_State;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle VS in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection) 
            { 
                m_Qm_Air_Souffle += VS.Rho_Souff * VS.Qv_souf_cond;
                m_Ven_State += VS.Ven_State;
            }
            // Clamped so it can index the two-entry power tables. For example, states 1, 0 and 1
            // sum to 2, which becomes 1.
            if (m_Ven_State != 0) { m_Ven_State = 1; }

            // For example, 1.0 extracted, 0.3 fresh and 1.0 supplied give 0.3 rejected.
            m_Qm_Rejete = m_Qm_Air_Repris + m_Boite_Melange.Qm_air_neuf - m_Qm_Air_Souffle;

            Set_Data_Echangeur();

            // During rafnoc the dedicated rafnoc fan powers replace the table values.
            if (m_i_rafnoc_active == 1)
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_rafnoc_rep;
                m_Ventilateur_Soufflage.C_vent = m_Pvent_rafnoc_souf;
            }
            else
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_tab_rep[m_Ven_State];
                m_Ventilateur_Soufflage.C_vent = m_Pvent_tab_souf[m_Ven_State];
            }

            m_Ventilateur_Extraction.b = m_b;
            m_Dispatcheur_Soufflage.b = m_b;

            // The well's electric power is shared in proportion to fresh-air flow. W_PH_elec 100,
            // Qm_air_neuf 0.5 and qm_air_neuf_total 2.0 add 25 to the supply fan's C_vent.
            if (m_Puits_Hydraulique != null)
            {
                m_Ventilateur_Soufflage.C_vent += (m_Puits_Hydraulique.W_PH_elec * Qm_air_neuf / m_Puits_Hydraulique.qm_air_neuf_total);
            }

            // Computed last so that the summer humidifier receives this hour's mean.
            Calcul_T_Air_Moy();
 

            if (m_Humidificateur_Ete != null)
            {
                m_Humidificateur_Ete.T_air_int_moy = m_T_air_int_moy;
                // The shared summer humidifier (068_RT2012 source) takes no cooling authorisation.
            }

        }

        /// <summary>
        /// Returns 1 as soon as any extract terminal allows heating, and 0 when none does or the
        /// list is empty.
        /// </summary>
        private int Calcul_Aut_Ch()
        {
            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (VS.Aut_Ch_Int != 0) { return 1; }
            }
            return 0;
        }

        /// <summary>
        /// Same scan as Calcul_Aut_Ch, using Aut_Fr_Int.
        /// </summary>
        private int Calcul_Aut_Fr()
        {
            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (VS.Aut_Fr_Int != 0) { return 1; }
            }
            return 0;
        }

        /// <summary>
        /// Returns 1 only if every extract terminal has Aut_Fr_Int_pro true, so an empty list gives
        /// 1.
        /// </summary>
        private int Calcul_Aut_Fr_Pro()
        {
            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (VS.Aut_Fr_Int_pro != true)
                {
                    return 0;
                }

            }
            return 1;
        }

        /// <summary>
        /// Highest Theta_op_h_1 over the extract terminals. Reading index 0 first means an empty
        /// list throws.
        /// </summary>
        private double Calcul_m_Theta_op_act()
        {
            double TempThetaOpAct = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                TempThetaOpAct = Math.Max(VS.Theta_op_h_1, TempThetaOpAct);
            }
            return TempThetaOpAct;
        }

        /// <summary>
        /// Lowest Theta_op_h_1 over the extract terminals, with the same non-empty requirement.
        /// </summary>
        private double Calcul_m_Theta_op_desact()
        {
            double TempThetaOpDesact = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                TempThetaOpDesact = Math.Min(VS.Theta_op_h_1, TempThetaOpDesact);
            }
            return TempThetaOpDesact;
        }

        /// <summary>
        /// A well's over-ventilation flag overrides rafnoc only when synchronised. The hydraulic
        /// well is checked after the climatic one, so it wins if both exist. The result is then
        /// pushed to every terminal.
        /// </summary>
        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            // Mise à jour de I_rafnoc actif si puit en provenance des Puits
            if (m_Puits_Climatique != null)
            {
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    m_i_rafnoc_active = m_Puits_Climatique.is_survent_Puits_active;
                }
            }
            // Mise à jour de I_rafnoc actif si puit en provenance des Puits
            if (m_Puits_Hydraulique != null)
            {
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    m_i_rafnoc_active = m_Puits_Hydraulique.is_survent_Puits_active; 
                }
            }

            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                VS.I_rafnoc_active = i_rafnoc_active;
            }
            foreach (IMoteur_Ventil_Specifique_Souffle VS in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                VS.I_rafnoc_active = i_rafnoc_active;
            }
        }

        /// <summary>
        /// Sets the fresh-air temperature of the exchanger and its antifreeze stage, pulled toward
        /// the well's water outlet temperature when a hydraulic well carries heat. For example,
        /// m_T_AN 0, Theta_eau_out_PH 10 and E_batt_ch 0.65 give 6.5.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Equilibree()
        {
            m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN;

            if (m_Puits_Hydraulique != null)
            {
                // A Q_PH of zero or below leaves m_T_AN unchanged. The heating effectiveness
                // applies when Aut_Ch is 1, the cooling one otherwise.
                if (m_Puits_Hydraulique.Q_PH > 0.0)
                {
                    if (Aut_Ch == 1)
                    {
                        m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN + E_batt_ch * (m_Puits_Hydraulique.Theta_eau_out_PH - m_T_AN);
                    }

                    else
                    {
                        m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN + E_batt_fr * (m_Puits_Hydraulique.Theta_eau_out_PH - m_T_AN);
                    }
                }
            }

            m_Echangeur_Securite_Antigel.T_AN = m_Echangeur_Securite_Antigel.Echangeur.T_AN;
        }

        /// <summary>
        /// Same temperature step as the balanced loader, plus capacity rates: m_Ca times the mixing
        /// box's fresh-air flow and m_Ca times m_Qm_Rejete. It is only assigned when the exchanger
        /// implements I_COMETH_Echangeur_Detaille.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Desequilibree()
        {
            m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN;

            if (m_Puits_Hydraulique != null)
            {
                if (m_Puits_Hydraulique.Q_PH > 0.0)
                {
                    if (Aut_Ch == 1)
                    {
                        m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN + E_batt_ch * (m_Puits_Hydraulique.Theta_eau_out_PH - m_T_AN);
                    }

                    else
                    {
                        m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN + E_batt_fr * (m_Puits_Hydraulique.Theta_eau_out_PH - m_T_AN);
                    }
                }
            }

            m_Echangeur_Securite_Antigel.T_AN = m_Echangeur_Securite_Antigel.Echangeur.T_AN;

            ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).C_air_neuf = m_Ca * m_Boite_Melange.Qm_air_neuf;
            ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).C_air_repris_rejete = m_Ca * m_Qm_Rejete;
        }
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        #endregion

        #region Methodes Privees

        /// <summary>
        /// Weights each extract terminal's Temp_Int by its mass flow. For example, 20 at 1.0 and 26
        /// at 0.5 give 33 / 1.5 = 22. A zero total flow gives NaN from 0/0.
        /// </summary>
        void Calcul_T_Air_Moy()
        {
            double T_air_int_moyTemp = 0.0;
            double DenomTempAirIntMoy = 0.0;
            foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                T_air_int_moyTemp += VS.Temp_Int * VS.Rho_Int * VS.Qv_rep_cond;
                DenomTempAirIntMoy += VS.Rho_Int * VS.Qv_rep_cond;
            }

            m_T_air_int_moy = T_air_int_moyTemp / DenomTempAirIntMoy;
        }
        #endregion

        #region Retour de la simulation

        // Utilisé pour la conversion en XML
        public void Set_Data_OnEndHourExtra(object sender, EventArgs e)
        {
            // Simulation step index that selects the slot written in every output array.
            int iSimul = this.Cadenceur.T_Simul.Valeur;

            // Nothing is written when no output object was supplied, and m_H_vent then keeps its
            // previous value.
            if (m_Data_Ventilation_Mecanique_sortie != null)
            {
                // The slot is zeroed only when terminals exist. Each terminal's flow times 3600 is
                // then added to it.
                if (m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection.Count > 0)
                {
                    m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[iSimul] = 0.0;
                }
                foreach (IMoteur_Ventil_Specifique_Souffle VS in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[iSimul] += VS.Qv_souf * 3600;
                }

                if (m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection.Count > 0)
                {
                    m_Data_Ventilation_Mecanique_sortie.q_spec_repris[iSimul] = 0.0;
                    m_Data_Ventilation_Mecanique_sortie.Qm_Air_extrait[iSimul] = 0.0;
                }

                foreach (IMoteur_Ventil_Specifique_Repris VR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    m_Data_Ventilation_Mecanique_sortie.q_spec_repris[iSimul] += VR.Qv_rep * 3600;
                    m_Data_Ventilation_Mecanique_sortie.Qm_Air_extrait[iSimul] += VR.Qm;
                }


                m_Data_Ventilation_Mecanique_sortie.T_air_souffle[iSimul] = m_Batterie_Prefroid.T_souf_prefroid;
                m_Data_Ventilation_Mecanique_sortie.Omega_air_souffle[iSimul] = m_Batterie_Prefroid.W_air_out();
                // Density comes from the first supply terminal, so the shared list must not be
                // empty here.
                m_Data_Ventilation_Mecanique_sortie.Rho_air_souffle[iSimul] = m_Batterie_Prefroid.Ventil_Specifique_Soufflage_Collection[0].Rho_Souff;

                m_Data_Ventilation_Mecanique_sortie.T_air_extrait[iSimul] = m_Ventilateur_Extraction.T_extr1;
                m_Data_Ventilation_Mecanique_sortie.T_extr_1[iSimul] = m_Ventilateur_Extraction.T_extr1;
                m_Data_Ventilation_Mecanique_sortie.T_extr_2[iSimul] = m_Ventilateur_Extraction.T_extr2;
                m_Data_Ventilation_Mecanique_sortie.O_T_ext[iSimul] = Climat.Theta_ext.Valeur;
                m_Data_Ventilation_Mecanique_sortie.T_AN[iSimul] = m_Echangeur_Securite_Antigel.T_AN;
                m_Data_Ventilation_Mecanique_sortie.T_souf_1[iSimul] = m_Echangeur_Securite_Antigel.T_air_out();
                m_Data_Ventilation_Mecanique_sortie.T_souf_2[iSimul] = m_Ventilateur_Soufflage.T_souf1;
                // With m_Is_Rafnoc positive, both coil outlet temperatures are reported as the
                // supply fan outlet.
                if (m_Is_Rafnoc > 0)
                {
                    m_Data_Ventilation_Mecanique_sortie.T_souf_prechaud[iSimul] = m_Ventilateur_Soufflage.T_souf1;
                    m_Data_Ventilation_Mecanique_sortie.T_souf_prefroid[iSimul] = m_Ventilateur_Soufflage.T_souf1;
                }
                else
                {
                    m_Data_Ventilation_Mecanique_sortie.T_souf_prechaud[iSimul] = m_Batterie_Prechaud.T_souf_prechaud;
                    m_Data_Ventilation_Mecanique_sortie.T_souf_prefroid[iSimul] = m_Batterie_Prefroid.T_souf_prefroid;
                }
                m_Data_Ventilation_Mecanique_sortie.Epsilon[iSimul] = m_Echangeur_Securite_Antigel.Echangeur.Epsilon;

                m_Data_Ventilation_Mecanique_sortie.P_prechaud[iSimul] = m_Batterie_Prechaud.Q_Chaud;
                m_Data_Ventilation_Mecanique_sortie.P_prefroid[iSimul] = m_Batterie_Prefroid.Q_Froid;
                m_Data_Ventilation_Mecanique_sortie.P_chaudHR[iSimul] = m_Humidificateur.Q_Chaud;
                m_Data_Ventilation_Mecanique_sortie.P_chaud_ag[iSimul] = m_Echangeur_Securite_Antigel.Q_Chaud;

                m_Data_Ventilation_Mecanique_sortie.C_Vent[iSimul] = m_Ventilateur_Extraction.C_vent + m_Ventilateur_Soufflage.C_vent;

                // The first supply terminal's absolute conditioned flow times m_Ca times the part
                // not recovered. With Epsilon 0.75, that is a quarter of flow times m_Ca.
                m_H_vent = Math.Abs(m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * m_Ca * (1 - m_Echangeur_Securite_Antigel.Echangeur.Epsilon);
            }
        }
        #endregion

        #region Calcul de Taux

        /// <summary>
        /// Sets the mixing box's fresh-air flow to rate times total supply mass flow, and gives
        /// that total to the box and the coils. For example, rate 0.6 with 2.0 supplied gives 1.2.
        /// Rafnoc forces the rate to 1.0.
        /// </summary>
        private void Calcul_Taux_Qm_AN()
        {
            double TauxAN;

            // Choix du defleteur du taux d'air neuf
            if (m_i_rafnoc_active == 1) { TauxAN = 1.0; }
            else { TauxAN = Calcul_Taux_DAC_Regulation(); }

            double Qm_souf_cond = 0.0;
            foreach(IMoteur_Ventil_Specifique_Souffle Souf in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                Qm_souf_cond += Souf.Rho_Souff * Souf.Qv_souf_cond;
            }
            m_Boite_Melange.Qm_souf_cond = Qm_souf_cond;
            m_Batterie_Prechaud.Qm_souf_cond = Qm_souf_cond;
            m_Humidificateur.Qm_souf_cond = Qm_souf_cond;
            m_Batterie_Prefroid.Qm_souf_cond = Qm_souf_cond;
            m_Boite_Melange.Qm_air_neuf = TauxAN * Qm_souf_cond;
        }

        /// <summary>
        /// Without recycling, all supplied air is fresh air.
        /// </summary>
        private double Calcul_Taux_CTA_DF_Hygienique()
        {
            return 1.0;
        }

        /// <summary>
        /// When Ivent at the current step is not 1 the rate is 0. Otherwise it is m_T_aux_AN below
        /// T_ENC or above T_ENF and rises linearly between them. For example, 0.2, 10, 20 and T_AN
        /// 15 give 0.2 + 0.8 × 0.5 = 0.6.
        /// </summary>
        private double Calcul_Taux_CTA_DF_Recyclage_Regulation_Standard()
        {
            if (m_Ivent[this.Cadenceur.T_Simul.Valeur] == 1)
            {
                // Calcul
                if (m_T_AN < m_T_ENC)
                {
                    return m_T_aux_AN;
                }
                else if (m_T_AN > m_T_ENF)
                {
                    return m_T_aux_AN;
                }
                
                // Reached only within the band. It gives m_T_aux_AN at T_ENC and 1 at T_ENF.
                return m_T_aux_AN + (1 - m_T_aux_AN) * ((m_T_AN - m_T_ENC) / (m_T_ENF - m_T_ENC));
            }
            else
            {
                return 0.0;
            }
        }

        /// <summary>
        /// Same band rule, but above T_ENF the rate is 1.0 when fresh air is cooler than the
        /// mass-weighted indoor mean and m_T_aux_AN when warmer. A T_AN exactly equal to that mean,
        /// or a NaN mean from zero extract flow, reaches the final 0.0.
        /// </summary>
        private double Calcul_Taux_CTA_DF_Recyclage_Regulation_Optimisee()
        {
            if (m_Ivent[this.Cadenceur.T_Simul.Valeur] == 1)
            {
                double T_air_int_moyTemp = 0.0;
                double DenomTempAirIntMoy = 0.0;
                double T_air_int_moy;
                foreach (IMoteur_Ventil_Specifique_Repris VS in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    T_air_int_moyTemp += VS.Temp_Int * VS.Rho_Int * VS.Qv_rep_cond;
                    DenomTempAirIntMoy += VS.Rho_Int * VS.Qv_rep_cond;
                }

                T_air_int_moy = T_air_int_moyTemp / DenomTempAirIntMoy;


                if (m_T_AN < m_T_ENC)
                {
                    return m_T_aux_AN;
                }
                else if ((m_T_ENC <= m_T_AN) && (m_T_AN <= m_T_ENF))
                {
                    return m_T_aux_AN + (1 - m_T_aux_AN) * ((m_T_AN - m_T_ENC) / (m_T_ENF - m_T_ENC));
                }
                else if ((m_T_AN > m_T_ENF) && (m_T_AN < T_air_int_moy))
                {
                    return 1.0;
                }
                else if ((m_T_AN > m_T_ENF) && (m_T_AN > T_air_int_moy))
                {
                    return m_T_aux_AN;
                }
                return 0.0;
            }
            else
            {
                return 0.0;
            }
        }


        #endregion

        #region Init Air Neuf

        /// <summary>
        /// Fills the fresh-air terminal used with a climatic well. Volume flow is the mixing box's
        /// mass flow over outdoor density, or 1e-6 over that density when the mass flow is zero, so
        /// it never becomes zero.
        /// </summary>
        private void Init_Air_Neuf_Puits_Climatique()
        {
            if(m_Boite_Melange.Qm_air_neuf != 0)
            {
                m_Ventil_Specifique_Soufflage_AN.Qv_souf_cond = m_Boite_Melange.Qm_air_neuf/Climat.Rho_ext.Valeur;
            }
            else
            {
                m_Ventil_Specifique_Soufflage_AN.Qv_souf_cond = Math.Pow(10,-6)/Climat.Rho_ext.Valeur;
            }
            
            m_Ventil_Specifique_Soufflage_AN.Rho_Souff = Climat.Rho_ext.Valeur;
            m_Ventil_Specifique_Soufflage_AN.Aut_Ch_Int = Aut_Ch;
            m_Ventil_Specifique_Soufflage_AN.Temp_Int = m_T_air_int_moy;
        }

        /// <summary>
        /// Outdoor fresh air needs no terminal preparation.
        /// </summary>
        private void Init_Air_Neuf_Exterieur()
        {
        }
        #endregion

        #region Calcul Température Puits

        /// <summary>
        /// Requires a climatic well to be set, since it reads that well's outlet temperature.
        /// </summary>
        private double Calcul_T_Puits_Climatique()
        {
            return m_Puits_Climatique.T_air_out;
        }

        private double Calcul_T_Exterieure()
        {
            return Climat.Theta_ext.Valeur;
        }
        #endregion

        #region puits hydraulique

        /// <summary>
        /// Computes occupied flows, then the coil effectiveness. With user values Pch 5 and
        /// Qm_AN_occ_hiv 0.5, Theta_air_out_batt_ch is -10 + 5000 / 502 ≈ -0.04, so E_batt_ch ≈
        /// 0.498. Pfr 5 with 0.5 gives 20.04 and again ≈ 0.498. Default values give 0.65; any other
        /// type throws.
        /// </summary>
        private void InitPuitsHydraulique()
        {
            Calcul_Qm_AN_occ();

            // calcul de T_air_out_batteries chaud et froid
            if (this.Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Saisie_Par_Utilisateur)
            {
                Theta_air_out_batt_ch = -10 + Pch * 1000 / (1004 * Qm_AN_occ_hiv);
                E_batt_ch = (Theta_air_out_batt_ch - (-10)) / (10 - (-10));
                Theta_air_out_batt_fr = 30 - Pfr * 1000 / (1004 * Qm_AN_occ_ete);
                E_batt_fr = (30 - Theta_air_out_batt_fr) / (30 - 10);
            }
            else if (this.Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Par_Defaut)
            {
                E_batt_ch = 0.65;
                E_batt_fr = 0.65;
            }
            else
            {
                throw new Exception(string.Format("Type_eff_echangeur_S doit être 0 ou 1 ! Valeur ici : {0}", this.Type_eff_echangeur));
            }
        }

        /// <summary>
        /// Sums the occupied flows over supply terminals with the 1.22 factor. Under synchronised
        /// over-ventilation, summer uses Qv_souf_cond_avec_rafnoc, which needs every terminal to be
        /// a COMETH_Ventil_Specifique_Souffle.
        /// </summary>
        private void Calcul_Qm_AN_occ()
        {
            Qm_AN_occ_ete = 0;
            Qm_AN_occ_hiv = 0;

            foreach (IMoteur_Ventil_Specifique_Souffle VSS in Ventil_Specifique_Soufflage_Collection)
            {
                Qm_AN_occ_hiv += 1.22 * VSS.Qv_souf_dep_occ;
                
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    Qm_AN_occ_ete += 1.22 * (VSS as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc;
                }
                else
                {
                    Qm_AN_occ_ete += 1.22 * VSS.Qv_souf_dep_occ;
                }
            }

            if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
            {
                // For example, a summer total of 0.4 against a winter total of 0.5 throws, because
                // synchronised over-ventilation needs summer flows at least equal to winter ones.
                if (Qm_AN_occ_ete < Qm_AN_occ_hiv)
                {
                    throw new SimulationException("Centrale de traitement d'air DAC (index: " + this.Index.ToString() + "): la centrale possède une fonction de surventilation d'été synchronisée au fonctionnement d'un puits hydraulique. Or, les débits de surventilation des bouches-conduits de cette centrale sont nuls ou inférieurs aux débits de ventilation de base. Corriger la saisie de ces débits.");
                }
            }
        }

        /// <summary>
        /// Starting from 0.000001 keeps the flow positive even with no terminals. With heating
        /// authorised or no over-ventilation, each terminal adds Qv_souf_cond × 1.22. Otherwise the
        /// larger of that and the rafnoc flow is used, and terminals of other types are skipped.
        /// </summary>
        public void Get_Qm_air_neuf_horaire_Puits()
        {
            if (Aut_Ch > 0 || Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Pas_de_Surventilation)
            {
                Qm_air_neuf = 0.000001;
                foreach (IMoteur_Ventil_Specifique_Souffle VSS in Ventil_Specifique_Soufflage_Collection)
                {
                    Qm_air_neuf += VSS.Qv_souf_cond * 1.22;
                }
            }
            else
            {
                Qm_air_neuf = 0.000001;
                foreach (IMoteur_Ventil_Specifique_Souffle VSS in Ventil_Specifique_Soufflage_Collection)
                {
                    if (VSS is COMETH_Ventil_Specifique_Souffle)
                    {
                        Qm_air_neuf += Math.Max(VSS.Qv_souf_cond, (VSS as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc) * 1.22;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the value computed at the end of the hour; assignments are ignored.
        /// </summary>
        public override double H_vent
        {
            get
            {
                return m_H_vent;
            }

            set
            {
            }
        }
        #endregion

        #region Définition des Delegates

        /// <summary>
        /// Fresh-air rate rule chosen in the constructor: hygienic, standard or optimised.
        /// </summary>
        private delegate double D_Calcul_Taux_Type_CTA_DAC_Regulation();

        /// <summary>
        /// Fresh-air temperature source: outdoor air or the climatic well.
        /// </summary>
        private delegate double D_Gestion_T_Puits_Climatique();

        /// <summary>
        /// Fresh-air terminal preparation, swapped together with the temperature source.
        /// </summary>
        private delegate void D_Air_Neuf();

        /// <summary>
        /// Exchanger input loader, balanced or unbalanced, chosen by exchanger type.
        /// </summary>
        private delegate void D_Load_Echangeur_Data();

        private delegate void D_Calcul_T_Puits_Hydraulique();
        #endregion
    }
}
