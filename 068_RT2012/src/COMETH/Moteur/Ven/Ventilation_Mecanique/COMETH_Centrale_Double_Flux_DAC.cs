/*
 * Models a double-flow air handling unit with fresh-air and recirculated-air mixing. The
 * constructor chooses an exchanger, a humidifier and a fresh-air rate rule from the input
 * description. It then uses Set_System to link the components into one chain: from this object
 * through the extraction fan, the frost-protection exchanger, the mixing box, the supply fan and
 * the conditioning stages, ending at the supply dispatcher. Every stage shares the supply fan's
 * terminal list. Init derives the heating and cooling authorisations and the fresh-air flow from
 * the terminals. Run_System sets the step's setpoints, fresh-air temperature, mass balance and fan
 * powers, and Get_Conso runs the chain from the dispatcher and returns its consumption.
 */
using System;
using System.Collections.Generic;

using RT2012.Extensions;

using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Moteur.Ven.Puits_Hydraulique;
using System.Linq;


namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    internal class COMETH_Centrale_Double_Flux_DAC :COMETH_Ventilation_Mecanique
    {
        #region Fields

        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;
        private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;
        /// <summary>
        /// Last stage linked before the dispatcher in normal operation: the summer humidifier when
        /// it is direct, otherwise the precooling battery. Get_Conso relinks the dispatcher to it
        /// whenever rafnoc is off.
        /// </summary>
        private COMETH_System_Ventilation_Mecanique m_Avant_Dernier;
        private I_COMETH_Echangeur_Antigel m_Echangeur_Securite_Antigel;
        private COMETH_Boite_Melange_DAC m_Boite_Melange;
        private COMETH_Batterie_Prechaud m_Batterie_Prechaud;
        private I_COMETH_Humidificateur m_Humidificateur;
        private COMETH_Humidificateur_Ete m_Humidificateur_Ete;
        private COMETH_Batterie_Prefroid m_Batterie_Prefroid;
        private COMETH_Puits_Climatique m_Puits_Climatique;
        private COMETH_Puits_Hydraulique m_Puits_Hydraulique;
        private COMETH_Ventil_Specifique_Souffle m_Ventil_Specifique_Soufflage_AN;
        private int m_Id_Puits_Climatique;
        private int m_Id_Puits_Hydraulique;
        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;
        private double m_Efficacite_PH;
        private double m_UA_echPH;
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
        protected double m_Qm_Rejete;
        protected double m_Qm_Air_Repris;
        protected double m_Qm_Air_Souffle;
        /// <summary>
        /// Fan power tables indexed by m_Ven_State: element 0 holds the Pventinocc value and
        /// element 1 the Pventocc value. m_Pvent_tab_souf has the same layout.
        /// </summary>
        protected double[] m_Pvent_tab_rep;
        protected double[] m_Pvent_tab_souf;
        /// <summary>
        /// Sum of the terminals' Ven_State during Run_System, then reduced to 0 or 1 so it can
        /// index the power tables.
        /// </summary>
        protected int m_Ven_State;
        private int m_Aut_Fr_pro;
        private double m_Theta_op_act;
        private double m_Theta_op_desact;
        protected double m_T_air_int_moy;
        /// <summary>
        /// Strategy delegates. The fresh-air rate rule is fixed in the constructor. Calcul_T_AN and
        /// Init_Air_Neuf start on outdoor air and switch when Puits_Climatique is assigned.
        /// Calcul_T_Puits_Hydraulique is set when Puits_Hydraulique is assigned, and
        /// Set_Data_Echangeur follows the exchanger type.
        /// </summary>
        private D_Calcul_Taux_Type_CTA_DAC_Regulation Calcul_Taux_DAC_Regulation;
        private D_Gestion_T_Puits_Climatique Calcul_T_AN;
        private D_Calcul_T_Puits_Hydraulique Calcul_T_Puits_Hydraulique;
        private D_Air_Neuf Init_Air_Neuf;
        private D_Load_Echangeur_Data Set_Data_Echangeur;
        private double m_C_air_neuf;
        private double m_C_eau_PH;
        /// <summary>
        /// Fresh-air temperature of the current step. Run_System computes it once and the hydraulic
        /// well may adjust it; the exchanger data setters and the fresh-air rate rules then read
        /// it.
        /// </summary>
        private double m_T_AN;
        protected double m_T_aux_AN;
        protected double m_T_ENC;
        protected double m_T_ENF;

        #endregion

        #region Constructors

        /// <summary>
        /// Builds the component graph in a fixed order: create the components, link them, share the
        /// terminal lists, then call Copy. Copy needs the repris list and the power arrays to exist
        /// already. The fresh-air rate rule is chosen last, from the input object rather than from
        /// the copied fields.
        /// </summary>
        public COMETH_Centrale_Double_Flux_DAC(NORBEMEX_Centrale_Double_Flux_DAC aCentrale_Double_Flux_DAC, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique) : base(aData_Sortie_Ventilation_Mecanique)
        {

            m_Ventil_Specifique_Soufflage_AN = new COMETH_Ventil_Specifique_Souffle();

            // Fresh air starts as plain outdoor air with no pseudo-terminal to prepare; the
            // Puits_Climatique setter replaces both delegates.
            Calcul_T_AN = Calcul_T_Exterieure;
            Init_Air_Neuf = Init_Air_Neuf_Exterieur;

           
            m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();

            m_Humidificateur_Ete = new COMETH_Humidificateur_Ete();


            // With no exchanger, a simple exchanger with Epsilon 0 sits inside the epsilon-nul
            // frost wrapper. Simplified exchangers take Epsilon from the input, and any other type
            // gets a detailed exchanger driven by UA and a flow-arrangement formula.
            if ( aCentrale_Double_Flux_DAC.Type_Echangeur == RT_Type_Echangeur_Ventilation.Aucun)
            {
                Set_Data_Echangeur = Set_Data_Echangeur_Ven_Equilibree;
                m_Echangeur_Securite_Antigel = new COMETH_Echangeur_Securite_Antigel_Epsilon_Nul();
                m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Simple();
                // Epsilon 0 means no recovery, so H_vent then counts the full supply flow.
                m_Echangeur_Securite_Antigel.Echangeur.Epsilon = 0;
            }
            else if (aCentrale_Double_Flux_DAC.Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie)
            {
                Set_Data_Echangeur = Set_Data_Echangeur_Ven_Equilibree;

                // A simplified exchanger with Epsilon exactly 0 uses the same epsilon-nul wrapper
                // as the no-exchanger case; Is_ByPass then selects the bypass variant.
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
            else
            {//Type_Echangeur_Ventilation == RT_Type_Echangeur_Ventilation.Ventilation_deseguilibree

                // Unbalanced flows need the capacity of both streams, so this branch uses the
                // setter that also pushes C_air_neuf and C_air_repris_rejete.
                Set_Data_Echangeur = Set_Data_Echangeur_Ven_Desequilibree;
                m_Echangeur_Securite_Antigel = new COMETH_Echangeur_Securite_Antigel();

                if (aCentrale_Double_Flux_DAC.Is_ByPass)
                {
                    m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Detaille_ByPass();
                    // The bypass and non-bypass branches repeat the same mapping from flow
                    // arrangement to epsilon formula. Any arrangement other than the three listed
                    // throws SimulationException while the unit is being built.
                    if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille ==RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                    else
                        throw new SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                }
                else
                {
                    m_Echangeur_Securite_Antigel.Echangeur = new COMETH_Echangeur_Detaille();
                    if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant)
                        ((COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                        ((COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                    else if (aCentrale_Double_Flux_DAC.Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                        ((COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                    else
                        throw new SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                }

                ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).UA = aCentrale_Double_Flux_DAC.UA;
            }
            ((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel.Echangeur).Set_System((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel);

            m_Boite_Melange = new COMETH_Boite_Melange_DAC();

            m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();

            m_Batterie_Prechaud = new COMETH_Batterie_Prechaud();

            // Any humidification type other than steam gets the spray humidifier.
            if (aCentrale_Double_Flux_DAC.Type_Humidification == E_Type_Humidification.Humidification_Vapeur)
            {
                m_Humidificateur = new COMETH_Humidificateur_Vapeur();
            }
            else
            {
                m_Humidificateur = new COMETH_Humidificateur_Pulverisation();
            }

            m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();

            m_Batterie_Prefroid = new COMETH_Batterie_Prefroid();


            // Linking starts here: the extraction fan is given this object, and each later stage
            // is given the stage before it. The dispatcher therefore ends a chain that runs back
            // through the conditioning stages, supply fan, mixing box, frost-protection exchanger
            // and extraction fan.
            m_Ventilateur_Extraction.Set_System(this);

            // An indirect summer humidifier is inserted between the extraction fan and the
            // exchanger; otherwise the exchanger links to the extraction fan directly.
            if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect)
            {
                m_Humidificateur_Ete.Set_System(m_Ventilateur_Extraction);
                ((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel).Set_System(m_Humidificateur_Ete);
            }
            else
            {
                ((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel).Set_System(m_Ventilateur_Extraction);
            }


            m_Boite_Melange.Set_System((COMETH_System_Ventilation_Mecanique)m_Echangeur_Securite_Antigel);

            m_Ventilateur_Soufflage.Set_System(m_Boite_Melange);

            m_Batterie_Prechaud.Set_System(m_Ventilateur_Soufflage);

            // A direct summer humidifier follows the preheat battery and ends the chain, leaving
            // the winter humidifier and precooling battery unlinked. Every other case puts the
            // winter humidifier and then the precooling battery after the preheat battery.
            if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct)
            {
                m_Humidificateur_Ete.Set_System(m_Batterie_Prechaud);
                m_Avant_Dernier = m_Humidificateur_Ete;
            }
            else if (aCentrale_Double_Flux_DAC.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct)
            {
                m_Avant_Dernier = m_Batterie_Prechaud;
            }
            else
            {
                ((COMETH_System_Ventilation_Mecanique)m_Humidificateur).Set_System(m_Batterie_Prechaud);
                m_Batterie_Prefroid.Set_System((COMETH_System_Ventilation_Mecanique)m_Humidificateur);
                m_Avant_Dernier = m_Batterie_Prefroid;
            }
            
            // Normal-mode link. Get_Conso sets it again on each call, because rafnoc mode points
            // the dispatcher at the supply fan.
            m_Dispatcheur_Soufflage.Set_System(m_Avant_Dernier);

            // Every stage receives a reference to this one list owned by the supply fan. The
            // Ventil_Specifique_Soufflage_Collection setter later rebinds only the fan, so the
            // other stages keep the old list unless they are updated too.
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Echangeur_Securite_Antigel.Ventil_Specifique_Souffle_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Boite_Melange.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Batterie_Prechaud.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Humidificateur.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Batterie_Prefroid.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Humidificateur_Ete.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;


            // Created before Copy, which hands this same list to a bypass exchanger. The two power
            // arrays must also exist before Copy fills them.
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Pvent_tab_rep = new double[2]; m_Pvent_tab_souf = new double[2];


            Copy(aCentrale_Double_Flux_DAC); // tous les paramètres en entrée sont transmis sauf ventilateurs et échangeurs

            // Must follow Copy, because Copy is what reads these summer-humidification settings
            // from the input.
            if (m_Humidificateur_Ete != null)
            {
                m_Humidificateur_Ete.Type_Humidification_Ete = m_Type_Humidification_Ete;
                m_Humidificateur_Ete.Theta_i_base = m_Theta_i_base;
                m_Humidificateur_Ete.Delta_Theta_i_1 = m_Delta_Theta_i_1;
                m_Humidificateur_Ete.Delta_Theta_i_2 = m_Delta_Theta_i_2;
                m_Humidificateur_Ete.Rendement_Humidificateur_Ete = m_Rendement_Humidificateur_Ete;
            }

            // Without recirculation the fresh-air rate is always 1; with recirculation the
            // optimised or the standard rule applies.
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
            // Default for B2nd. Run_System passes it as b to the extraction fan and the dispatcher
            // on every step.
            m_b = 1.0;
        }

        ~COMETH_Centrale_Double_Flux_DAC()
        {
            m_Pvent_tab_rep = null; m_Pvent_tab_souf = null;
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
            m_Ventilateur_Extraction = null;
            m_Ventilateur_Soufflage = null;
            m_Echangeur_Securite_Antigel.Echangeur = null;
            m_Echangeur_Securite_Antigel = null;
            m_Boite_Melange=null;
            m_Batterie_Prechaud = null;
            m_Humidificateur = null;
            m_Humidificateur_Ete = null;
            m_Batterie_Prefroid = null;
            m_Dispatcheur_Soufflage = null;
            m_Ventil_Specifique_Soufflage_AN = null;

            Calcul_T_AN   = null;
            Init_Air_Neuf = null;

            Set_Data_Echangeur = null;
        }
        #endregion

        #region Variables & Objets
        /// <summary>
        /// Both collection properties forward to the fans. Reads see the list shared with the other
        /// stages, while writes rebind only the fan's reference.
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection 
        { 
            get =>  m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
            set => m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value;
        }
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection 
        { 
            get => m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            set => m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value;
        }



        public COMETH_Puits_Climatique Puits_Climatique
        {
            get => m_Puits_Climatique;
            // Assigning any value, null included, switches the fresh-air temperature to the well
            // outlet and enables the fresh-air pseudo-terminal. Nothing in this class switches
            // back to outdoor air.
            set
            {
                Calcul_T_AN = Calcul_T_Puits_Climatique;
                Init_Air_Neuf = Init_Air_Neuf_Puits_Climatique;

                m_Puits_Climatique = value;
            }
        }

        public COMETH_Puits_Hydraulique Puits_Hydraulique
        {
            get => m_Puits_Hydraulique;
            // The calculation variant is chosen from m_Detail_Echangeur_PH at assignment time.
            // Changing Detail_Echangeur_PH afterwards has no effect until the well is assigned
            // again; Copy sets it in the constructor.
            set
            {
                InitPuitsHydraulique();
                m_Puits_Hydraulique = value;
            }
        }
        public override int Id_Et
        {
            get => m_Id_Et;
            set => m_Id_Et = value;
        }
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }


        public override int[] Ivent { get => m_Ivent; set => m_Ivent = value; }


        /// <summary>
        /// Returns the configured rate copied from the input, not the rate applied this step, which
        /// ends up in the mixing box's Qm_air_neuf.
        /// </summary>
        public override double Taux_AN => m_T_aux_AN;

        public double T_ENC { get => m_T_ENC; set => m_T_ENC = value; }
        public double T_ENF { get => m_T_ENF;  set => m_T_ENF = value; }
        public int Id_Puits_Climatique { get => m_Id_Puits_Climatique; set => m_Id_Puits_Climatique = value; }
        public int Id_Puits_Hydraulique { get => m_Id_Puits_Hydraulique; set => m_Id_Puits_Hydraulique = value; }

        public RT_Detail_Echangeur_PH Detail_Echangeur_PH { get => m_Detail_Echangeur_PH; set => m_Detail_Echangeur_PH = value; }
        public double Efficacite_PH { get => m_Efficacite_PH; set => m_Efficacite_PH = value; }
        public double UA_echPH { get => m_UA_echPH; set => m_UA_echPH = value; }

        public COMETH_Ventil_Specifique_Souffle Ventil_Specifique_Soufflage_AN { get => m_Ventil_Specifique_Soufflage_AN; set => m_Ventil_Specifique_Soufflage_AN = value; }

        public override double B2nd { get => m_b; set => m_b = value; }

        public override double T_air_int_moy => m_T_air_int_moy;
        public override double T_melange => m_Boite_Melange.T_air_out();

        public override int Aut_Ch => m_Aut_Ch;

        public override int Aut_Fr => m_Aut_Fr;

        public override int Aut_Fr_pro => m_Aut_Fr_pro;

        public override double Theta_op_act => m_Theta_op_act;

        public override double Theta_op_desact => m_Theta_op_desact;

        /// <summary>
        /// Heating sums the preheat battery, the humidifier and the frost-protection exchanger.
        /// When rafnoc is active every heating and cooling output reads 0, in line with Get_Conso
        /// linking the dispatcher straight to the supply fan in that mode.
        /// </summary>
        public override double Q_Chaud => m_i_rafnoc_active == 1 ? 0 : m_Batterie_Prechaud.Q_Chaud + m_Humidificateur.Q_Chaud + m_Echangeur_Securite_Antigel.Q_Chaud;
        public override double Q_Chaud_Antigel => m_i_rafnoc_active == 1 ? 0 : m_Echangeur_Securite_Antigel.Q_Chaud;
        public override double Q_Chaud_Humidificateur => m_i_rafnoc_active == 1 ? 0 : m_Humidificateur.Q_Chaud;
        public override double Q_Chaud_Prechaud => m_i_rafnoc_active == 1 ? 0 : m_Batterie_Prechaud.Q_Chaud;


        public override double Q_Froid => m_i_rafnoc_active == 1 ? 0 : m_Batterie_Prefroid.Q_Froid;
        public override double T_Extrait => m_Echangeur_Securite_Antigel.T_Air_Extrait;

        /// <summary>
        /// Rejected mass flow from the most recent Run_System balance.
        /// </summary>
        public override double Qm_Air_Extrait => m_Qm_Rejete;

        public override double Humidificateur_Ete_Utilisation_h => m_Humidificateur_Ete.Utilisation_h;

        public override double Humidificateur_Ete_w_Out => m_Humidificateur_Ete.w_Out;

        public override double Humidificateur_Ete_w_In => m_Humidificateur_Ete.w_In;

        public override double Humidificateur_Ete_Temperature_Out => m_Humidificateur_Ete.Temperature_Out;

        public override double Humidificateur_Ete_Temperature_In => m_Humidificateur_Ete.Temperature_In;

        public override double Humidificateur_Ete_Temperature_h_1 => m_Humidificateur_Ete.Temperature_h_2;
        #endregion

        #region Methods
        /// <summary>
        /// Copies the input parameters into fields and components. It must run after the exchanger,
        /// the extraction fan's repris list and the power arrays exist, as in the constructor.
        /// </summary>
        public void Copy(NORBEMEX_Centrale_Double_Flux_DAC aCentrale_Double_Flux_DAC)
        {
            Index = aCentrale_Double_Flux_DAC.Index;

            m_Id_Et = aCentrale_Double_Flux_DAC.Id_Et;
            m_T_sec_h_rep_LIM = aCentrale_Double_Flux_DAC.T_sec_h_rep_LIM;
            m_P_elec_ech = aCentrale_Double_Flux_DAC.P_elec_ech;

            // Bypass thresholds exist only on bypass exchangers. These exchangers also receive a
            // reference to the extraction fan's terminal list, so later changes to that list are
            // visible to them.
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
            m_Id_Puits_Hydraulique = aCentrale_Double_Flux_DAC.Id_Puits_Hydraulique;

            m_Detail_Echangeur_PH = aCentrale_Double_Flux_DAC.Detail_Echangeur_PH;
            m_Efficacite_PH = aCentrale_Double_Flux_DAC.Efficacite_PH;
            m_UA_echPH = aCentrale_Double_Flux_DAC.UA_echPH;

            // Index 0 gets the unoccupied value and index 1 the occupied value, matching
            // m_Ven_State 0 and 1 in Run_System.
            m_Pvent_tab_rep[0] = aCentrale_Double_Flux_DAC.Pventinocc_rep;
            m_Pvent_tab_rep[1] = aCentrale_Double_Flux_DAC.Pventocc_rep;
            m_Pvent_tab_souf[0] = aCentrale_Double_Flux_DAC.Pventinocc_souf;
            m_Pvent_tab_souf[1] = aCentrale_Double_Flux_DAC.Pventocc_souf;

            base.Copy(aCentrale_Double_Flux_DAC);
        }


        /// <summary>
        /// Returns true if any extract or supply terminal has IsRelieClim set. Both lists are
        /// scanned in full, and two empty lists give false.
        /// </summary>
        public bool Check_IsRelieClim()
        {
            bool aRetour = false;
            foreach (IMoteur_Ventil_Specifique_Repris lVentil_Spec in this.Ventil_Specifique_Repris_Collection)
            {

                if (lVentil_Spec.IsRelieClim)
                    aRetour = true;

            } // fin for


            foreach (IMoteur_Ventil_Specifique_Souffle lVentil_Spec in this.Ventil_Specifique_Soufflage_Collection)
            {

                if (lVentil_Spec.IsRelieClim)
                    aRetour = true;

            } // fin for

            return aRetour;
        }

        /// <summary>
        /// Recomputes the authorisations and flows from the terminals. Calcul_Taux_Qm_AN must come
        /// after the terminal flow calculations because it sums their supply flows. Init_Air_Neuf
        /// must come after Calcul_Taux_Qm_AN and Calcul_T_Air_Moy because it reads both results.
        /// </summary>
        public override void Init()
        {

            // Hands the exchanger the rafnoc flag as it stands at the start of Init.
            m_Echangeur_Securite_Antigel.Echangeur.I_rafnoc_System = m_i_rafnoc_active;

            m_Aut_Ch = Calcul_Aut_Ch();
            m_Aut_Fr = Calcul_Aut_Fr();
            m_Aut_Fr_pro = Calcul_Aut_Fr_Pro();
            m_Theta_op_act = Calcul_m_Theta_op_act();
            m_Theta_op_desact = Calcul_m_Theta_op_desact();

            // Only the heating and cooling authorisations are pushed to stages; Aut_Fr_pro and the
            // two operative thresholds are exposed through properties.
            m_Humidificateur.Aut_Ch = m_Aut_Ch;
            m_Batterie_Prefroid.Aut_Fr = m_Aut_Fr;
            m_Batterie_Prechaud.Aut_Ch = m_Aut_Ch;

            Calcul_Rafnoc();

            foreach (IMoteur_Ventil_Specifique_Repris lMoteur_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lMoteur_Ventil_Specifique_Repris.Calcul_Debits_Volumiques();
                lMoteur_Ventil_Specifique_Repris.Calcul_Massique_Specifique();
            }


            foreach (IMoteur_Ventil_Specifique_Souffle lMoteur_Ventil_Specifique_Souffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                lMoteur_Ventil_Specifique_Souffle.Calcul_Debits_Volumiques();
                lMoteur_Ventil_Specifique_Souffle.Calcul_Massique_Specifique();
            }





            // The regulation rules called from here read m_T_AN, which still holds the value from
            // the most recent Run_System.
            Calcul_Taux_Qm_AN();


            Calcul_T_Air_Moy();

            // Uses the fresh-air flow and the mean indoor temperature set by the two calls above.
            Init_Air_Neuf();

        }

        public override void Run()
        {
            Dispatch_Conso();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            // The frost-protection exchanger gets this step's fresh-air flow before the chain
            // runs.
            m_Echangeur_Securite_Antigel.Qm_air_neuf = m_Boite_Melange.Qm_air_neuf;

            // In rafnoc mode the dispatcher is linked straight to the supply fan, skipping the
            // preheat, humidification and precooling stages; otherwise it returns to
            // m_Avant_Dernier.
            if (m_i_rafnoc_active == 1)
                m_Dispatcheur_Soufflage.Set_System(m_Ventilateur_Soufflage);
            else
                m_Dispatcheur_Soufflage.Set_System(m_Avant_Dernier);

            m_Dispatcheur_Soufflage.Run_System();

            Dictionary<RT_Poste_Conso_Ventil, double> result = m_Dispatcheur_Soufflage.Calcul_Conso_System();
            return  result;
        }
        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }

        public override double T_air_out()
        {
            return 0;
        }

        public override double W_air_out()
        {
            return 0;
        }

        /// <summary>
        /// Prepares the step: stage setpoints from the authorisations, the fresh-air temperature,
        /// the mass balance, the exchanger data and the fan powers. Set_Data_Echangeur must follow
        /// the balance, because the unbalanced variant reads m_Qm_Rejete.
        /// </summary>
        public override void Run_System()
        {
            //BATTERIE DE PRECHAUFFAGE   
            if (m_Aut_Ch == 0)
            {
                // Without heating authorisation, fixed values replace the configured ones: preheat
                // setpoint -100, humidification target 0, frost limit -100 and exchanger electric
                // power 0.
                m_Batterie_Prechaud.T_cons_prechaud = -100;
                m_Batterie_Prechaud.T_ex_prechaud = 0;
                m_Humidificateur.W_cons = 0;

                m_Echangeur_Securite_Antigel.T_sec_h_rep_LIM = -100;
                m_Echangeur_Securite_Antigel.P_elec_ech = 0;
            }
            else
            {
                m_Batterie_Prechaud.T_cons_prechaud = m_T_cons_prechaud;
                m_Batterie_Prechaud.T_ex_prechaud = m_T_ex_prechaud;
                m_Humidificateur.W_cons = m_W_cons;

                m_Echangeur_Securite_Antigel.T_sec_h_rep_LIM = m_T_sec_h_rep_LIM;
                m_Echangeur_Securite_Antigel.P_elec_ech = m_P_elec_ech;
            }

            //BATTERIE DE PREFROIDSSAGE   
            if (m_Aut_Fr == 0)
            {
                // Without cooling authorisation, the precooling setpoint becomes 100 and its other
                // two inputs 0.
                m_Batterie_Prefroid.T_cons_prefroid = 100;
                m_Batterie_Prefroid.Theta_dim_fr = 0.0;
                m_Batterie_Prefroid.T_ex_prefroid = 0;
            }
            else
            {
                m_Batterie_Prefroid.T_cons_prefroid = m_T_cons_prefroid;
                m_Batterie_Prefroid.Theta_dim_fr = m_Theta_dim_fr;
                m_Batterie_Prefroid.T_ex_prefroid = m_T_ex_prefroid;
            }



            // Calcul T_AN une fois pour toute pendant le pas de temps, il est utilisé 2 fois
            m_T_AN = Calcul_T_AN();
            // The hydraulic well receives the mean indoor temperature from the last
            // Calcul_T_Air_Moy, then adjusts m_T_AN in place.
            if (m_Puits_Hydraulique != null)
            {
                m_Puits_Hydraulique.Theta_z_h_1 = m_T_air_int_moy;
                Calcul_T_Puits_Hydraulique();
            }


            // Each terminal's mass flow is density times conditioned volume flow. The checked
            // additions throw OverflowException instead of wrapping.
            m_Ven_State = 0;

            m_Qm_Air_Repris = 0;
            m_Qm_Air_Souffle = 0;
            foreach (IMoteur_Ventil_Specifique_Repris lVentilSpec in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                m_Qm_Air_Repris += lVentilSpec.Rho_Int * lVentilSpec.Qv_rep_cond;
                m_Ven_State = checked(m_Ven_State + lVentilSpec.Ven_State);
            }

            foreach (IMoteur_Ventil_Specifique_Souffle lVentilSpec in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                m_Qm_Air_Souffle += lVentilSpec.Rho_Souff * lVentilSpec.Qv_souf_cond;
                m_Ven_State = checked(m_Ven_State + lVentilSpec.Ven_State);
            }

            // Any nonzero sum, negative included, becomes 1. For example, states 0, 1 and 1 sum to
            // 2 and select the occupied powers; only all-zero states select index 0.
            if (m_Ven_State != 0)
                m_Ven_State = 1;

            // debit air masique extrait
            m_Qm_Rejete = m_Qm_Air_Repris + m_Boite_Melange.Qm_air_neuf  - m_Qm_Air_Souffle;

            // Uses the balance just computed: extract 1.0, supply 1.2 and fresh air 0.6 (rate 0.5)
            // mean 0.6 is recirculated, so 1.0 + 0.6 - 1.2 = 0.4 is rejected.
            Set_Data_Echangeur();


            // Rafnoc mode uses its dedicated fan powers; otherwise the tables are indexed by
            // m_Ven_State.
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

            // Recomputed at the end so the summer humidifier gets this step's extract mean; the
            // hydraulic well above used the earlier value.
            Calcul_T_Air_Moy();
            m_Humidificateur_Ete.T_air_int_moy = m_T_air_int_moy;
        }



        /// <summary>
        /// Returns 1 as soon as any extract terminal has a nonzero Aut_Ch_Int; an empty list gives
        /// 0. Calcul_Aut_Fr follows the same any-of rule on Aut_Fr_Int.
        /// </summary>
        private int Calcul_Aut_Ch()
        {
            foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (lPsdo_Ventil_Specifique_Repris.Aut_Ch_Int != 0)
                {
                    return 1;
                }
            }
            return 0;
        }

        private int Calcul_Aut_Fr()
        {
            foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (lPsdo_Ventil_Specifique_Repris.Aut_Fr_Int != 0)
                {
                    return 1;
                }
            }
            return 0;
        }

        /// <summary>
        /// All-of rule: returns 1 only if every extract terminal has Aut_Fr_Int_pro true; an empty
        /// list gives 1.
        /// </summary>
        private int Calcul_Aut_Fr_Pro()
        {
            foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (lPsdo_Ventil_Specifique_Repris.Aut_Fr_Int_pro == false)
                {
                    return 0;
                }
            }
            return 1;
        }

        /// <summary>
        /// Highest Theta_op_h_1 among the extract terminals. Seeding from element 0 requires a
        /// non-empty list; an empty list makes the indexer throw ArgumentOutOfRangeException.
        /// </summary>
        private double Calcul_m_Theta_op_act()
        {
            double lmTheta_op_act = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
            foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lmTheta_op_act = System.Math.Max(lPsdo_Ventil_Specifique_Repris.Theta_op_h_1, lmTheta_op_act);
            }
            return lmTheta_op_act;
        }

        /// <summary>
        /// Lowest Theta_op_h_1, with the same non-empty precondition.
        /// </summary>
        private double Calcul_m_Theta_op_desact()
        {
            double lmTheta_op_desact = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
            foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lmTheta_op_desact = System.Math.Min(lPsdo_Ventil_Specifique_Repris.Theta_op_h_1, lmTheta_op_desact);
            }
            return lmTheta_op_desact;
        }


        /// <summary>
        /// Copies the rafnoc flag to every extract and supply terminal.
        /// </summary>
        protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            foreach (IMoteur_Ventil_Specifique_Repris lMoteur_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lMoteur_Ventil_Specifique_Repris.I_rafnoc_active = i_rafnoc_active;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle lMoteur_Ventil_Specifique_Souffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                lMoteur_Ventil_Specifique_Souffle.I_rafnoc_active = i_rafnoc_active;
            }
        }


        /// <summary>
        /// Balanced case: passes only the fresh-air temperature, to both the wrapper and the inner
        /// exchanger.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Equilibree()
        {
            m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN;
            m_Echangeur_Securite_Antigel.T_AN = m_T_AN;
        }

        /// <summary>
        /// Unbalanced case: also passes each stream's flow times 1006, with fresh air taken from
        /// the mixing box and rejected air from the Run_System balance. For example, a fresh-air
        /// flow of 0.6 gives 603.6.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Desequilibree()
        {
            m_Echangeur_Securite_Antigel.T_AN = m_T_AN;
            m_Echangeur_Securite_Antigel.Echangeur.T_AN = m_T_AN;
            ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).C_air_neuf = 1006 * m_Boite_Melange.Qm_air_neuf;
            ((I_COMETH_Echangeur_Detaille)m_Echangeur_Securite_Antigel.Echangeur).C_air_repris_rejete = 1006 * m_Qm_Rejete;
        }


        /// <summary>
        /// Returns the base result unchanged.
        /// </summary>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> result = base.Calcul_Conso_System();
            return result;
        }


        /// <summary>
        /// Mass-flow weighted mean of the extract terminal temperatures. For example, 20 °C at 1
        /// and 26 °C at 2 give (20 + 52) / 3 = 24 °C. A zero total flow gives 0/0, which is NaN in
        /// double arithmetic.
        /// </summary>
        private void Calcul_T_Air_Moy()
        {
            double lSum = 0;
            double lSum_div = 0;
            foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lSum += (lPsdo_Ventil_Specifique_Repris.Temp_Int * lPsdo_Ventil_Specifique_Repris.Rho_Int * lPsdo_Ventil_Specifique_Repris.Qv_rep_cond);
                lSum_div += (lPsdo_Ventil_Specifique_Repris.Rho_Int * lPsdo_Ventil_Specifique_Repris.Qv_rep_cond);
            }
            m_T_air_int_moy = lSum / lSum_div;
        }

        /// <summary>
        /// Fresh-air flow is the rate times the total supply mass flow, and rafnoc forces the rate
        /// to 1. Every conditioning stage gets the same supply flow. For example, supply 1.2 at
        /// rate 0.5 sets Qm_air_neuf to 0.6.
        /// </summary>
        private void Calcul_Taux_Qm_AN()
        {
            double lTaux;
            if (m_i_rafnoc_active == 1)
                lTaux = 1;
            else
                lTaux = Calcul_Taux_DAC_Regulation();
            
            double Sum_Qm = 0;

            foreach (IMoteur_Ventil_Specifique_Souffle lVentilSpec in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                Sum_Qm += lVentilSpec.Rho_Souff * lVentilSpec.Qv_souf_cond;


            m_Boite_Melange.Qm_souf_cond = Sum_Qm;
            m_Batterie_Prechaud.Qm_souf_cond = Sum_Qm;
            m_Humidificateur.Qm_souf_cond = Sum_Qm;
            m_Batterie_Prefroid.Qm_souf_cond = Sum_Qm;

            m_Boite_Melange.Qm_air_neuf = lTaux * Sum_Qm;
           
        }

        /// <summary>
        /// Without recirculation, all supply air is fresh air.
        /// </summary>
        private double Calcul_Taux_CTA_DF_Hygienique()
        {
            return 1;
        }

        /// <summary>
        /// Returns 0 unless m_Ivent at the current simulation step is 1. Below T_ENC or above T_ENF
        /// the rate is m_T_aux_AN; between them it rises linearly to 1. For example, m_T_aux_AN
        /// 0.3, T_ENC 10, T_ENF 20 and m_T_AN 15 give 0.3 + 0.7 × 0.5 = 0.65.
        /// </summary>
        private double Calcul_Taux_CTA_DF_Recyclage_Regulation_Standard()
        {
            if (m_Ivent[Cadenceur.T_Simul.Valeur] == 1)
            {
                if (m_T_AN < m_T_ENC)
                    return m_T_aux_AN;
                else if (m_T_AN > m_T_ENF)
                    return m_T_aux_AN;
                else
                    return (m_T_aux_AN) + (1.0 - m_T_aux_AN) * ((m_T_AN - m_T_ENC) / (m_T_ENF - m_T_ENC));
            }
            return 0;
        }

        /// <summary>
        /// Same as the standard rule up to T_ENF. Above it the rate is 1 while fresh air is cooler
        /// than the flow-weighted extract temperature T_rep_real, and m_T_aux_AN when it is warmer.
        /// An m_T_AN exactly equal to T_rep_real matches no branch, as does a NaN T_rep_real from
        /// zero extract flow; both return 0.
        /// </summary>
        private double Calcul_Taux_CTA_DF_Recyclage_Regulation_Optimisee()
        {
            if (m_Ivent[Cadenceur.T_Simul.Valeur] == 1)
            {
                double lSum = 0;
                double lSum_div = 0;
                foreach (IMoteur_Ventil_Specifique_Repris lPsdo_Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    lSum += (lPsdo_Ventil_Specifique_Repris.Temp_Int * lPsdo_Ventil_Specifique_Repris.Rho_Int * lPsdo_Ventil_Specifique_Repris.Qv_rep_cond);
                    lSum_div += (lPsdo_Ventil_Specifique_Repris.Rho_Int * lPsdo_Ventil_Specifique_Repris.Qv_rep_cond);
                }

                double T_rep_real = lSum / lSum_div;

                if (m_T_AN < m_T_ENC)
                {
                    return m_T_aux_AN;
                }
                else if (m_T_ENC <= m_T_AN && m_T_AN <= m_T_ENF)
                {
                    return (m_T_aux_AN) + (1.0 - m_T_aux_AN) * ((m_T_AN - m_T_ENC) / (m_T_ENF - m_T_ENC));
                }
                else if (m_T_AN > m_T_ENF && m_T_AN < T_rep_real)
                {
                    return 1;
                }
                else if (m_T_AN > m_T_ENF && m_T_AN > T_rep_real)
                {
                    return m_T_aux_AN;
                }
            }
            return 0;
        }

        /// <summary>
        /// Describes fresh air as a supply pseudo-terminal whose volume flow is the fresh-air mass
        /// flow divided by outdoor density. A zero mass flow is replaced by 1e-6 so the flow never
        /// reads zero. The terminal also carries the heating authorisation and the mean indoor
        /// temperature.
        /// </summary>
        private void Init_Air_Neuf_Puits_Climatique()
        {
            if (m_Boite_Melange.Qm_air_neuf != 0)
            {
                m_Ventil_Specifique_Soufflage_AN.Qv_souf_cond = m_Boite_Melange.Qm_air_neuf / Climat.Rho_ext.Valeur;
            }
            else
            {
                m_Ventil_Specifique_Soufflage_AN.Qv_souf_cond = Math.Pow(10, -6) / Climat.Rho_ext.Valeur;
            }

            m_Ventil_Specifique_Soufflage_AN.Rho_Souff = Climat.Rho_ext.Valeur;
            m_Ventil_Specifique_Soufflage_AN.Aut_Ch_Int = Aut_Ch;
            m_Ventil_Specifique_Soufflage_AN.Temp_Int = m_T_air_int_moy;
        }

        /// <summary>
        /// Nothing to prepare when fresh air comes straight from outside.
        /// </summary>
        private void Init_Air_Neuf_Exterieur()
        {
        }

        private double Calcul_T_Puits_Climatique()
        {
            return m_Puits_Climatique.T_air_out;
        }

        private double Calcul_T_Exterieure()
        {
            return Climat.Theta_ext.Valeur; ;
        }

        /// <summary>
        /// Any value other than Detaillee selects the simplified well calculation.
        /// </summary>
        private void InitPuitsHydraulique()
        {
            if (m_Detail_Echangeur_PH == RT_Detail_Echangeur_PH.Detaillee)
            {
                Calcul_T_Puits_Hydraulique = Calcul_T_Puits_Hydraulique_Detaille;
            }
            else
            {
                Calcul_T_Puits_Hydraulique = Calcul_T_Puits_Hydraulique_Simplifie;
            }
        }

        /// <summary>
        /// Sums the supply terminals' Qm and scales the total by 1227.32. It reads through the
        /// property, so it follows the supply fan's current list.
        /// </summary>
        private void Calcul_C_air()
        {
            m_C_air_neuf = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle lVentilSpecSouff in Ventil_Specifique_Soufflage_Collection)
            {
                m_C_air_neuf += lVentilSpecSouff.Qm;
            }
            m_C_air_neuf *= 1227.32;
        }
        /// <summary>
        /// Scales the well flow Q_PH by a fixed factor to give m_C_eau_PH.
        /// </summary>
        private void Calcul_C_eau()
        {
            m_C_eau_PH = 1083.6222222222223 * m_Puits_Hydraulique.Q_PH;
        }

        private void Calcul_T_Aucun_Puits_Hydraulique()
        {
        }

        /// <summary>
        /// Resets the capacities and records the inlet temperature, so a zero Q_PH leaves
        /// T_AN_apres_PH equal to T_AN_avant_PH. With T_AN 0, Theta_PH_out 10, efficiency 0.6,
        /// C_air 500 and C_eau 1000, T_AN becomes 6. r is 0.5, so Theta_echangeur_out is 10 + 0.6 ×
        /// (0 - 10) × 0.5 = 7.
        /// </summary>
        private void Calcul_T_Puits_Hydraulique_Simplifie()
        {
            m_Puits_Hydraulique.C_air_neuf = 0;
            m_Puits_Hydraulique.C_eau_PH = 0;
            m_Puits_Hydraulique.T_AN_avant_PH = m_T_AN;

            if (m_Puits_Hydraulique.Q_PH != 0)
            {
                double aT_AN_avant = m_T_AN;
                m_T_AN = m_T_AN + m_Efficacite_PH * (m_Puits_Hydraulique.Theta_PH_out - m_T_AN);

                Calcul_C_air();
                Calcul_C_eau();

                double r = Math.Min(m_C_air_neuf, m_C_eau_PH) / m_C_eau_PH;

                // This uses the inlet fresh-air temperature, before the well.
                m_Puits_Hydraulique.Theta_echangeur_out = m_Puits_Hydraulique.Theta_PH_out + m_Efficacite_PH * (aT_AN_avant - m_Puits_Hydraulique.Theta_PH_out) * r;

                m_Puits_Hydraulique.C_air_neuf = m_C_air_neuf;
                m_Puits_Hydraulique.C_eau_PH = m_C_eau_PH;
            }

            m_Puits_Hydraulique.T_AN_apres_PH = m_T_AN;
        }

        /// <summary>
        /// Same bookkeeping as the simplified variant, but bi comes from UA, with r = C_min / C_max
        /// and NUT = UA / C_min. C_air 500, C_eau 1000 and UA 500 give r 0.5, NUT 1 and bi ≈ 0.545.
        /// With T_AN 0 and Theta_PH_out 10, T_AN rises to about 5.45 and Theta_echangeur_out is
        /// about 7.28.
        /// </summary>
        private void Calcul_T_Puits_Hydraulique_Detaille()
        {
            m_Puits_Hydraulique.C_air_neuf = 0;
            m_Puits_Hydraulique.C_eau_PH = 0;
            m_Puits_Hydraulique.T_AN_avant_PH = m_T_AN;

            if (m_Puits_Hydraulique.Q_PH != 0)
            {
                Calcul_C_air();
                Calcul_C_eau();
                double r = Math.Min(m_C_air_neuf, m_C_eau_PH) / Math.Max(m_C_air_neuf, m_C_eau_PH);
                double NUT = m_UA_echPH / Math.Min(m_C_air_neuf, m_C_eau_PH);
                double bi;

                // When water is the smaller stream the first formula applies; equal capacities,
                // where r is 1, take the second.
                if (m_C_eau_PH < m_C_air_neuf)
                {
                    bi = 1 / r * (1 - Math.Exp(-r * (1 - Math.Exp(-NUT))));
                }
                else
                {
                    bi = 1 - Math.Exp(-1 / r * (1 - Math.Exp(-NUT * r)));
                }

                double aT_AN_avant = m_T_AN;
                m_T_AN += bi * (m_Puits_Hydraulique.Theta_PH_out - m_T_AN) * Math.Min(m_C_air_neuf, m_C_eau_PH) / m_C_air_neuf;

                m_Puits_Hydraulique.Theta_echangeur_out = m_Puits_Hydraulique.Theta_PH_out + bi * (aT_AN_avant - m_Puits_Hydraulique.Theta_PH_out) * Math.Min(m_C_air_neuf, m_C_eau_PH) / m_C_eau_PH;

                m_Puits_Hydraulique.C_air_neuf = m_C_air_neuf;
                m_Puits_Hydraulique.C_eau_PH = m_C_eau_PH;
            }

            m_Puits_Hydraulique.T_AN_apres_PH = m_T_AN;
        }

        #endregion

        #region Delegates

        private delegate double D_Gestion_T_Puits_Climatique();
        private delegate void D_Air_Neuf();
        private delegate void D_Load_Echangeur_Data();
        private delegate double D_Calcul_Taux_Type_CTA_DAC_Regulation();
        private delegate void D_Calcul_T_Puits_Hydraulique();

        #endregion
    
        /// <summary>
        /// Ventilation heat-loss coefficient: |Qv| x 1006 on the first supply terminal, times the part the
        /// frost-protection exchanger does not recover.
        /// </summary>
        public override double H_vent
        {
            // Requires at least one supply terminal. For example, Qv 0.5 and Epsilon 0.7 give 0.5
            // × 1006 × 0.3 = 150.9; a negative Qv gives the same result through Math.Abs.
            get { return Math.Abs(m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * 1006 * (1 - m_Echangeur_Securite_Antigel.Echangeur.Epsilon); }
        }
    }
}
