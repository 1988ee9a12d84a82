/*
 * Models a dual-flow, all-air ventilation unit as a chain of components: extraction fan, mixing
 * box, supply fan, preheat coil, humidifier and precooling coil, plus a supply dispatcher. The
 * constructor wires these components together and gives them the same list of supply terminals;
 * the extract terminals live on the extraction fan. Calcul_Debits_PartieII works out mass and
 * volume flows from the terminals' loads, then the mixing box's fresh-air flow, then fan power
 * from a load-ratio curve, and finally runs the precooling coil. It uses the supply temperature in
 * m_T_Air_Souffle_CTA and the indoor temperature in m_T_Air_Int. The night-cooling flag
 * m_i_rafnoc_active switches several of these steps to fixed behaviour and zeroes the reported
 * heating and cooling powers. At each end of hour, a clock event copies temperatures, flows and
 * powers into the output arrays at the current simulation index.
 */
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    // Classe de la centrale Double Flux DAV
    internal class COMETH_Centrale_Double_Flux_DAV : COMETH_Ventilation_Mecanique_Lorvolia
    {
        // Attributs protégés pour les composants de la centrale et les données de fonctionnement
        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;  // Ventilateur d'extraction
        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;  // Ventilateur de soufflage
        private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;  // Dispositif de répartition des bouches
        private COMETH_Boite_Melange_DAV m_Boite_Melange;  // Boîte de mélange
        private COMETH_Batterie_Prechaud m_Batterie_Prechaud;  // Batterie de pré-chauffage
        private I_COMETH_Humidificateur m_Humidificateur;  // Humidificateur
        private COMETH_Batterie_Prefroid m_Batterie_Prefroid;  // Batterie de pré-refroidissement
        /// <summary>
        /// Chosen once in the constructor from Type_Ventilateur and called with the clamped load
        /// ratio in Calcul_Consommation_Ventilateur.
        /// </summary>
        private D_Calcul_Cvent Calcul_Cvent;  // Fonction de calcul de la consommation du ventilateur
        /// <summary>
        /// Recomputed on each call to Calcul_Consommation_Ventilateur and collapsed to 0 or 1, so
        /// it can index m_Pvent_souf_tab and m_Pvent_rep_tab.
        /// </summary>
        protected int m_Ven_State;  // État de fonctionnement du ventilateur (marche/arrêt)
        /// <summary>
        /// Compared with m_T_ENC, m_T_ext_T_AN and m_T_extref to choose both the supply temperature
        /// and the fresh-air flow.
        /// </summary>
        private double m_T_AN;  // Température de l'air neuf
        protected double m_T_aux_AN;  // Taux d'air neuf
        protected double m_T_ENC;  // Température des locaux
        protected double m_T_ext_T_AN;  // Température extérieure ou de l'air neuf
        protected double m_T_extref;  // Température de free heating
        protected double m_T_cons_prechaud;  // Température de consigne de pré-chauffage
        protected double m_T_cons_prefroid;  // Température de consigne de pré-refroidissement
        /// <summary>
        /// Indexed by m_Ven_State, which is only 0 or 1, so the mode enum that sizes these arrays
        /// needs at least two values.
        /// </summary>
        public double[] m_Pvent_souf_tab;  // Puissances de soufflage pour chaque mode de fonctionnement
        public double[] m_Pvent_rep_tab;  // Puissances de reprise pour chaque mode de fonctionnement
        protected double m_Q_souf_cond_max_occ;  // Débit soufflage maximum occupé
        protected double m_Q_souf_cond_max_inocc;  // Débit soufflage maximum inoccupé
        /// <summary>
        /// Written only in the end-of-hour handler; the H_vent property returns it and ignores
        /// writes.
        /// </summary>
        public double m_H_vent;  // Heat ventilation
        private int m_Id_Puits_Climatique;  // ID du puits climatique
        /// <summary>
        /// Returned by T_air_out, and used as the supply temperature when Calcul_Debits_Massiques
        /// turns a negative terminal load into extra flow.
        /// </summary>
        protected double m_T_Air_Souffle_CTA;  // Température de l'air soufflé par la CTA
        /// <summary>
        /// Set by Calcul_Temperature_Interieure to the flow-weighted indoor temperature. It is
        /// paired with m_T_Air_Souffle_CTA in the load-to-flow conversion.
        /// </summary>
        protected double m_T_Air_Int;  // Température de l'air intérieur
        /// <summary>
        /// Summed over the extract terminals in Calcul_Debits_Massiques, then divided back out per
        /// terminal in Maj_Debit_Volumiques.
        /// </summary>
        protected double m_Qm_rep_cond;  // Débit massique de reprise (conds normales)
        /// <summary>
        /// Summed over the supply terminals in Calcul_Debits_Massiques and then assigned to every
        /// component from the mixing box to the precooling coil.
        /// </summary>
        protected double m_Qm_souf_cond;  // Débit massique de soufflage (conds normales)
        protected double m_Qv_souf_cond;  // Débit volumique de soufflage (conds normales)
        protected double m_Qv_rep_cond;  // Débit volumique de reprise (conds normales)
        protected double m_Pvent_souf;  // Puissance soufflage pour le mode actuel
        protected double m_Pvent_rep;  // Puissance reprise pour le mode actuel
        private int m_Aut_Fr_pro;  // Autorisation de processus de FC
        private double m_Theta_op_act;  // Heure prise en compte pour l'activation des systèmes
        private double m_Theta_op_desact;  // Heure prise en compte pour la désactivation des systèmes

        // Propriétés publiques pour les débits d'air neuf
        public double Qm_AN_occ_hiv { get; set; }
        public double Qm_AN_occ_ete { get; set; }
        public double Qm_air_neuf { get; set; }

        // Proprieté pour le type d'efficacité de l'échangeur
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        public double Pch { get; set; }  // Puissance de chauffage
        public double Pfr { get; set; }  // Puissance de refroidissement

        // Proprieté pour la synchronisation de la surventilation avec le puits
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }

        // Constructeur de la centrale Double Flux DAV
        public COMETH_Centrale_Double_Flux_DAV(NORBEMEX_Centrale_Double_Flux_DAV aCentrale_Double_Flux_DAV, COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia aData_Sortie_Ventilation_Mecanique) : base(aCentrale_Double_Flux_DAV, aData_Sortie_Ventilation_Mecanique)
        {
            // Attaches the hourly recording handler to the clock, so the output arrays are filled
            // at every end of hour.
            Cadenceur.OnEndHour += Set_Data_OnEndHourExtra;

            m_Pvent_souf_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
            m_Pvent_rep_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];

            // Initialisation des composants de la centrale
            m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();
            m_Boite_Melange = new COMETH_Boite_Melange_DAV();
            m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();
            m_Batterie_Prechaud = new COMETH_Batterie_Prechaud();

            // Sélection du type d'humidificateur
            if (E_Type_Humidification.Humidification_Vapeur == aCentrale_Double_Flux_DAV.Type_Humidification)
            {
                // Steam humidification gets the steam model; every other Type_Humidification value
                // falls back to the spray model.
                m_Humidificateur = new COMETH_Humidificateur_Vapeur();
            }
            else
            {
                m_Humidificateur = new COMETH_Humidificateur_Pulverisation();
            }

            m_Batterie_Prefroid = new COMETH_Batterie_Prefroid();
            m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();

            // Établissement du chaînage des systèmes
            m_Ventilateur_Extraction.Set_System(this);
            // Each component is handed the one before it in the airflow: this unit goes to the
            // extraction fan, then the mixing box, supply fan, preheat coil, humidifier and
            // precooling coil follow in turn. The humidifier is held through its interface, so it
            // is cast to the shared base type for these calls.
            m_Boite_Melange.Set_System(m_Ventilateur_Extraction);
            m_Ventilateur_Soufflage.Set_System(m_Boite_Melange);
            m_Batterie_Prechaud.Set_System(m_Ventilateur_Soufflage);
            ((COMETH_System_Ventilation_Mecanique)m_Humidificateur).Set_System(m_Batterie_Prechaud);
            m_Batterie_Prefroid.Set_System((COMETH_System_Ventilation_Mecanique)m_Humidificateur);
            // The dispatcher is attached to the unit itself, not to the end of the component
            // chain.
            m_Dispatcheur_Soufflage.Set_System(this);


            // One list is created on the supply fan. The same list object is then passed to the
            // dispatcher, mixing box, coils and humidifier below.
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new System.Collections.Generic.List<IMoteur_Ventil_Specifique_Souffle>();

            //---------------------------------------
            // On partage les listings entre les composants ayant besoin
            m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Boite_Melange.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Batterie_Prechaud.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Humidificateur.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            m_Batterie_Prefroid.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;

            // The extract side has its own list, kept only on the extraction fan. The override
            // properties and every loop over extract terminals read it from there.
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new System.Collections.Generic.List<IMoteur_Ventil_Specifique_Repris>();

            // Sélection de la méthode de calcul du ventilateur selon le type
            if (aCentrale_Double_Flux_DAV.Type_Ventilateur == E_Type_Ventilateur_DAV.Ven_Variation_Frequence)
            {
                // The fan curve is picked once here; the three Calcul_Cvent_DAV_* methods hold the
                // load-ratio curve for each fan type.
                Calcul_Cvent = this.Calcul_Cvent_DAV_Cas_Variation_Frequence;
            }
            else
            {
                if (aCentrale_Double_Flux_DAV.Type_Ventilateur == E_Type_Ventilateur_DAV.Ven_Aube_Inclinaison_Arriere)
                {
                    Calcul_Cvent = this.Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Arriere;
                }
                else
                {
                    if (aCentrale_Double_Flux_DAV.Type_Ventilateur == E_Type_Ventilateur_DAV.Ven_Aube_Inclinaison_Avant)
                    {
                        Calcul_Cvent = this.Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Avant;
                    }
                }
            }

            // Initialisation des paramètres
            Copy(aCentrale_Double_Flux_DAV);

            // Copy runs only after every component exists, because it writes setpoints into the
            // coils and the humidifier. m_b is assigned after Copy, so 1 is the value B2nd reports
            // once construction ends.
            m_b = 1;
        }

        // Destructeur de la centrale	
        ~COMETH_Centrale_Double_Flux_DAV()
        {
            // The finalizer clears the terminal lists held by the two fans, then drops every
            // component reference, the power tables and the fan-curve delegate.
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
            
            m_Ventilateur_Extraction = null;
            m_Ventilateur_Soufflage = null;
            m_Boite_Melange = null;
            m_Batterie_Prechaud = null;
            m_Humidificateur = null;
            m_Batterie_Prefroid = null;
            m_Dispatcheur_Soufflage = null;
            m_Pvent_souf_tab = null;
            m_Pvent_rep_tab = null;
            Calcul_Cvent = null;
        }

        // Propriétés pour les composants spécifiques
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            // The extract list is stored on the extraction fan, so reading or replacing it here
            // acts on that fan's collection.
            get { return m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection; }
            set { m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value; }
        }

        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            // Likewise, the supply list is read from and written to the supply fan. The other
            // components keep whatever list they were given in the constructor.
            get { return m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection; }
            set { m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value; }
        }

        public COMETH_Puits_Climatique Puits_Climatique { get; set; }
        public COMETH_Puits_Hydraulique Puits_Hydraulique { get; set; }
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        public override double B2nd
        {
            // B2nd reads and writes m_b, which the constructor sets to 1.
            get { return m_b; }
            set { m_b = value; }
        }

        public override float[] Ivent
        {
            get { return m_Ivent; }
            set { m_Ivent = value; }
        }

        public double T_ENC
        {
            get { return (m_T_ENC); }
            set { m_T_ENC = value; }
        }

        public double T_ext_T_AN
        {
            get { return (m_T_ext_T_AN); }
            set { m_T_ext_T_AN = value; }
        }

        public double T_extref
        {
            get { return (m_T_extref); }
            set { m_T_extref = value; }
        }

        public double T_cons_prechaud
        {
            get { return (m_T_cons_prechaud); }
            set { m_T_cons_prechaud = value; }
        }

        public double T_cons_prefroid
        {
            get { return (m_T_cons_prefroid); }
            set { m_T_cons_prefroid = value; }
        }

        public override int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }

        public int Id_Puits_Climatique
        {
            get { return m_Id_Puits_Climatique; }
            set { m_Id_Puits_Climatique = value; }
        }

        public int Id_Puits_Hydraulique { get; set; }

        // Température moyenne de l'air intérieur
        public override double T_air_int_moy
        {
            get
            {
                // Returns the mass-flow-weighted mean of the extract terminals' indoor
                // temperatures, sum(T*rho*Qv)/sum(rho*Qv). Example: terminals at 20 and 24 degC
                // with rho*Qv of 1 and 3 give (20 + 72) / 4 = 23. With no terminals, or with all
                // flows at zero, this is 0/0 and yields NaN. Unlike Calcul_Temperature_Interieure,
                // it does not store the result.
                double lDbT = 0;
                double lDbQ = 0;
                foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    lDbT += lVentil_Specifique_Repris.Temp_Int * lVentil_Specifique_Repris.Rho_Int * lVentil_Specifique_Repris.Qv_rep_cond;
                    lDbQ += lVentil_Specifique_Repris.Rho_Int * lVentil_Specifique_Repris.Qv_rep_cond;
                }

                return lDbT / lDbQ;
            }
        }

        // Taux d'air neuf
        public override double Taux_AN
        {
            get { return (m_T_aux_AN); }
        }

        // Autorisation d'activation pour le chaud et le froid
        public override int Aut_Ch
        {
            // Returns the effective heating authorisation held in m_Aut_Eff_Ch, not the
            // per-terminal result of Calcul_Aut_Ch.
            get { return (m_Aut_Eff_Ch); }
        }

        public override int Aut_Fr
        {
            get { return (m_Aut_Eff_Fr); }
        }

        public override int Aut_Fr_pro
        {
            get { return (m_Aut_Fr_pro); }  // Pour activation ou désactivation du processus
        }

        public override double Theta_op_act
        {
            get { return m_Theta_op_act; }  // Heure prise en compte pour l'activation des systèmes
        }

        public override double Theta_op_desact
        {
            get { return m_Theta_op_desact; }  // Heure prise en compte pour la désactivation des systèmes
        }

        // Calcul des puissances de chauffage et refroidissement
        public override double Q_Chaud
        {
            get 
            {
                // While night cooling is active, the reported heating power is zero whatever the
                // components hold. The three getters below apply the same guard.
                if (m_i_rafnoc_active == 1)
                    return 0;
                return m_Batterie_Prechaud.Q_Chaud + m_Humidificateur.Q_Chaud;
            }
        }

        public override double Q_Chaud_Prechaud
        {
            get
            {
                if (m_i_rafnoc_active == 1)
                    return 0;
                return m_Batterie_Prechaud.Q_Chaud;
            }
        }

        public override double Q_Chaud_Humidificateur
        {
            get
            {
                if (m_i_rafnoc_active == 1)
                    return 0;
                return m_Humidificateur.Q_Chaud;
            }
        }

        public override double Q_Froid
        {
            get
            {
                if (m_i_rafnoc_active == 1)
                    return 0;
                return m_Batterie_Prefroid.Q_Froid;
            }
        }

        // Température d'extraction
        public override double T_Extrait
        {
            // Gives the extract temperature after the mixing box (T_extr2), the same value
            // recorded hourly as T_extr_2.
            get { return m_Ventilateur_Extraction.T_extr2; }
        }

        // Copie des paramètres depuis la centrale source
        public void Copy(NORBEMEX_Centrale_Double_Flux_DAV aCentrale_Double_Flux_DAV)
        {
            gh = aCentrale_Double_Flux_DAV.Index;
            m_Id_Et = aCentrale_Double_Flux_DAV.Id_Et;
            // Stores the scalar setpoints on the unit first, then passes them into the components
            // below.
            m_T_ENC = aCentrale_Double_Flux_DAV.T_ENC;
            m_T_ext_T_AN = aCentrale_Double_Flux_DAV.T_ext_T_AN;
            m_T_extref = aCentrale_Double_Flux_DAV.T_extref;
            m_T_cons_prechaud = aCentrale_Double_Flux_DAV.T_cons_prechaud;
            m_T_cons_prefroid = aCentrale_Double_Flux_DAV.T_cons_prefroid;

            // Paramétrage des composants avec les températures
            m_Batterie_Prechaud.T_cons_prechaud = aCentrale_Double_Flux_DAV.T_cons_prechaud;
            // The preheat coil takes T_ENC as its T_ex_prechaud, and the precooling coil takes
            // T_ext_T_AN as its T_ex_prefroid. These thresholds therefore match the ones
            // Calcul_Temperature_Souffle and Calcul_Debit_AN use.
            m_Batterie_Prechaud.T_ex_prechaud = aCentrale_Double_Flux_DAV.T_ENC;
            m_Humidificateur.W_cons = aCentrale_Double_Flux_DAV.W_cons;
            m_Batterie_Prefroid.T_cons_prefroid = aCentrale_Double_Flux_DAV.T_cons_prefroid;
            m_Batterie_Prefroid.Theta_dim_fr = aCentrale_Double_Flux_DAV.Theta_dim_fr;
            m_Batterie_Prefroid.T_ex_prefroid = aCentrale_Double_Flux_DAV.T_ext_T_AN;

            m_Id_Puits_Climatique = aCentrale_Double_Flux_DAV.Id_Puits_Climatique;

            Id_Puits_Hydraulique = aCentrale_Double_Flux_DAV.Id_Puits_Hydraulique;

            // A well counts as present when either well ID is strictly positive. Example:
            // hydraulic ID 0 and climatic ID 3 give true.
            bool lPuits=false;
            if (Id_Puits_Hydraulique>0 ||  m_Id_Puits_Climatique >0)
            {
                lPuits = true;
            }

            // These maxima are the denominators of the fan load ratio in
            // Calcul_Consommation_Ventilateur. After them, the base overload copies the common
            // parameters together with the well flag.
            m_Q_souf_cond_max_inocc = aCentrale_Double_Flux_DAV.Q_souf_cond_max_inocc;
            m_Q_souf_cond_max_occ = aCentrale_Double_Flux_DAV.Q_souf_cond_max_occ;

            // Copie des paramètres de base
            Copy(aCentrale_Double_Flux_DAV, lPuits);
        }

        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }

        // Température de l'air pulsé (en sortie)
        public override double T_air_out()
        {
            // Returns the last value stored by Calcul_Temperature_Souffle; nothing is recomputed
            // here.
            return m_T_Air_Souffle_CTA;
        }

        public override double W_air_out()
        {
            // Supply humidity is read from the last component in the chain, the precooling coil.
            return m_Batterie_Prefroid.W_air_out();
        }

        // Exécution du système
        public override void Run_System()
        {
        }

        // Calcul de la consommation du système
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        // Calcul de l'activation du chauffage
        private int Calcul_Aut_Ch()
        {
            // Heating is authorised as soon as any extract terminal has a nonzero Aut_Ch_Int. An
            // empty list gives 0.
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (lVentil_Specifique_Repris.Aut_Ch_Int != 0) return 1;
            }
            return 0;
        }

        // Calcul de l'activation du refroidissement
        private int Calcul_Aut_Fr()
        {
            // Same rule for cooling: one nonzero Aut_Fr_Int is enough, and an empty list gives 0.
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (lVentil_Specifique_Repris.Aut_Fr_Int != 0) return 1;
            }
            return 0;
        }

        // Calcul de l'autorisation de processus de FC
        private int Calcul_Aut_Fr_Pro()
        {
            // This uses the opposite rule: the result is 1 only when every terminal has
            // Aut_Fr_Int_pro true. A single false gives 0, and an empty list gives 1.
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                if (lVentil_Specifique_Repris.Aut_Fr_Int_pro == false) return 0;
            }
            return 1;
        }

        // Calcul de l'heure d'activation pour les systèmes
        private double Calcul_m_Theta_op_act()
        {
            // Returns the latest Theta_op_h_1 among the extract terminals, starting from the first
            // one. Reading index 0 requires at least one terminal; otherwise an
            // ArgumentOutOfRangeException is thrown.
            double lValeur = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lValeur = Math.Max(lVentil_Specifique_Repris.Theta_op_h_1, lValeur);
            }
            return lValeur;
        }

        // Calcul de l'heure de désactivation pour les systèmes
        private double Calcul_m_Theta_op_desact()
        {
            // Starts from the same value but keeps the earliest Theta_op_h_1. Example: values 6, 8
            // and 7 give 8 for activation and 6 here.
            double lValeur = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lValeur = Math.Min(lVentil_Specifique_Repris.Theta_op_h_1, lValeur);
            }
            return lValeur;
        }

        // Transmission de l'indicateur de rafraîchissement nocturne aux ventilateurs spécifiques
        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            // When surventilation is synchronised with a well, the well's flag overwrites
            // m_i_rafnoc_active. The hydraulic well is checked second, so when both wells are
            // present its flag wins. Without synchronisation the current value is kept.
            if (Puits_Climatique != null && Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
            {
                m_i_rafnoc_active = Puits_Climatique.is_survent_Puits_active;
            }
            if (Puits_Hydraulique != null && Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
            {
                m_i_rafnoc_active = Puits_Hydraulique.is_survent_Puits_active;
            }
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                // The flag is read through i_rafnoc_active after the overwrite above, so every
                // extract terminal and every supply terminal gets the same value.
                lVentil_Specifique_Repris.I_rafnoc_active = i_rafnoc_active;
            }

            foreach (var lVentil_Specifique_Souffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                lVentil_Specifique_Souffle.I_rafnoc_active = i_rafnoc_active;
            }
        }

        // Enregistrement des données à la fin de chaque heure (extra)
        public void Set_Data_OnEndHourExtra(object sender, EventArgs e)
        {
            // Results are written at the current simulation index, so every output array must be
            // long enough to hold that index.
            int i = Cadenceur.T_Simul.Valeur;  // Index du temps de simulation

            // When no output data object was supplied, nothing is recorded and m_H_vent is not
            // updated.
            if (m_Data_Ventilation_Mecanique_sortie != null)
            {
                // Sauvegarde des débits spécifiques de soufflage et de reprise
                m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[i] = m_Qv_souf_cond;
                m_Data_Ventilation_Mecanique_sortie.q_spec_repris[i] = m_Qv_rep_cond;
                m_Data_Ventilation_Mecanique_sortie.Qm_Air_extrait[i] = m_Qm_rep_cond;

                // Sauvegarde des températures de soufflage et d'extraction
                m_Data_Ventilation_Mecanique_sortie.T_air_souffle[i] = m_Batterie_Prefroid.T_souf_prefroid;
                m_Data_Ventilation_Mecanique_sortie.Omega_air_souffle[i] = m_Batterie_Prefroid.W_air_out();
                // The density comes from the first supply terminal in the precooling coil's list,
                // so at least one supply terminal must exist.
                m_Data_Ventilation_Mecanique_sortie.Rho_air_souffle[i] = m_Batterie_Prefroid.Ventil_Specifique_Soufflage_Collection[0].Rho_Souff;
                // T_air_extrait is the extract temperature before the mixing box (T_extr1), the
                // same value recorded as T_extr_1 below.
                m_Data_Ventilation_Mecanique_sortie.T_air_extrait[i] = m_Ventilateur_Extraction.T_extr1;

                // T_extr_1: température dans les conduits de rejet avant la boîte de mélange [degC]
                // T_extr_2: température dans les conduits de rejet après la boîte de mélange [degC]
                // T_ext: température de l'air extérieur [degC]
                // T_AN: température de l'air neuf après mélange [degC]
                // T_souf_1: température d'air neuf avant le ventilateur [degC]
                // T_souf_2: température d'air neuf après le ventilateur [degC]
                // T_souf_prechaud: température d'air neuf en sortie de batterie de préchauffage [degC]
                // T_souf_prefroid: température d'air neuf en sortie de batterie de pré refroidissement [degC]
                // Taux_AN: Pourcentage de renouvellement d'air faisant l'objet de la préconditionnement avant soufflage dans les locaux [%]
                // P_prechaud: puissance de la batterie de préchauffage [W]
                // P_prefroid: puissance de la batterie de pré refroidissement [W]
                // P_chaudHR: puissance de l'humidificateur [W]

                m_Data_Ventilation_Mecanique_sortie.T_extr_1[i] = m_Ventilateur_Extraction.T_extr1;
                m_Data_Ventilation_Mecanique_sortie.T_extr_2[i] = m_Ventilateur_Extraction.T_extr2;
                m_Data_Ventilation_Mecanique_sortie.O_T_ext[i] = Climat.Theta_ext.Valeur;

                m_Data_Ventilation_Mecanique_sortie.T_AN[i] = m_Boite_Melange.T_AN;
                // T_souf_1 is the mixing box outlet, that is, air before the supply fan. T_souf_2
                // is read from the supply fan's T_souf1.
                m_Data_Ventilation_Mecanique_sortie.T_souf_1[i] = m_Boite_Melange.T_air_out();
                m_Data_Ventilation_Mecanique_sortie.T_souf_2[i] = m_Ventilateur_Soufflage.T_souf1;
                m_Data_Ventilation_Mecanique_sortie.T_souf_prechaud[i] = m_Batterie_Prechaud.T_souf_prechaud;
                m_Data_Ventilation_Mecanique_sortie.T_souf_prefroid[i] = m_Batterie_Prefroid.T_souf_prefroid;

                m_Data_Ventilation_Mecanique_sortie.Taux_AN[i] = m_T_aux_AN;

                m_Data_Ventilation_Mecanique_sortie.P_prechaud[i] = m_Batterie_Prechaud.Q_Chaud;
                m_Data_Ventilation_Mecanique_sortie.P_prefroid[i] = m_Batterie_Prefroid.Q_Froid;
                m_Data_Ventilation_Mecanique_sortie.P_chaudHR[i] = m_Humidificateur.Q_Chaud;

                // The recorded fan consumption is the sum of both fans' C_vent, as last set by
                // Calcul_Debits_PartieII.
                m_Data_Ventilation_Mecanique_sortie.C_Vent[i] = m_Ventilateur_Extraction.C_vent + m_Ventilateur_Soufflage.C_vent;

                // Heat ventilation
                m_H_vent = Math.Abs(m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * m_Ca * 1;

            }
        }

        // Calcul de la température de soufflage
        private void Calcul_Temperature_Souffle()
        {
            // Refreshes m_T_Air_Int first, because the unoccupied branches copy it or interpolate
            // from it. During night cooling the air is supplied at m_T_AN and nothing else is
            // evaluated. Otherwise the result depends on occupancy (m_Ivent at the current hour)
            // and on where m_T_AN sits relative to T_ENC and T_ext_T_AN.
            Calcul_Temperature_Interieure();
            if (m_i_rafnoc_active == 1)
            {
                m_T_Air_Souffle_CTA = m_T_AN;
                return;
            }
            // Occupied hours: below T_ENC, the preheat setpoint is used if heating is authorised.
            // Between T_ENC and T_ext_T_AN, T_ext_T_AN is used if heating or cooling is
            // authorised. At or above T_ext_T_AN, the precool setpoint is used if cooling is
            // authorised. Every other case passes m_T_AN through.
            if (m_Ivent[Cadenceur.T_Simul.Valeur] == 1)
            {
                // Cas Fonctionnement occupée
                if (m_T_AN < m_T_ENC)
                {
                    if (m_Aut_Eff_Ch == 1)
                    {
                        m_T_Air_Souffle_CTA = m_T_cons_prechaud;
                    }
                    else
                    {
                        m_T_Air_Souffle_CTA = m_T_AN;
                    }
                }
                else
                {
                    if (m_T_AN < m_T_ext_T_AN)
                    {
                        if ((m_Aut_Eff_Ch == 0) && (m_Aut_Eff_Fr == 0))
                        {
                            m_T_Air_Souffle_CTA = m_T_AN;
                        }
                        else
                        {
                            m_T_Air_Souffle_CTA = m_T_ext_T_AN;
                        }
                    }
                    else
                    {
                        if (m_Aut_Eff_Fr == 1)
                        {
                            m_T_Air_Souffle_CTA = m_T_cons_prefroid;
                        }
                        else
                        {
                            m_T_Air_Souffle_CTA = m_T_AN;
                        }
                    }
                }
            }
            else
            {
                // Cas Fonctionnement Inoccupée
                if (m_T_AN < m_T_ENC)
                {
                    // Unoccupied and cold: air is supplied at the indoor temperature.
                    m_T_Air_Souffle_CTA = m_T_Air_Int;
                }
                else
                {
                    if (m_T_AN < m_T_ext_T_AN)
                    {
                        if (m_Aut_Eff_Ch == 1)
                        {
                            // Applies a linear correction on T_ext_T_AN, scaled by how far m_T_AN
                            // sits below T_ext_T_AN. Example: T_ext_T_AN 18, T_ENC 12, m_T_AN 15,
                            // m_T_Air_Int 20 and T_cons_prechaud 16 give 18 + 4 * 3 / 6 = 20. This
                            // branch is reached only when T_ENC <= m_T_AN < T_ext_T_AN, so the
                            // denominator cannot be zero.
                            m_T_Air_Souffle_CTA = m_T_ext_T_AN + (m_T_Air_Int - m_T_cons_prechaud) * (m_T_ext_T_AN - m_T_AN) / (m_T_ext_T_AN - m_T_ENC);
                        }
                        else
                        {
                            m_T_Air_Souffle_CTA = m_T_Air_Int;
                        }
                    }
                    else
                    {
                        if (m_Aut_Eff_Fr == 1)
                        {
                            // Unoccupied and hot: the precool setpoint is used when cooling is
                            // authorised; otherwise the indoor temperature is used.
                            m_T_Air_Souffle_CTA = m_T_cons_prefroid;
                        }
                        else
                        {
                            m_T_Air_Souffle_CTA = m_T_Air_Int;
                        }
                    }
                }
            }
        }

        // Calcul de la température intérieure moyenne pondérée (proportionnelle au débit de reprise)
        private double Calcul_Temperature_Interieure()
        {
            // Computes the same weighted mean as T_air_int_moy, but also stores it in m_T_Air_Int,
            // which Calcul_Temperature_Souffle and Calcul_Debits_Massiques read. A single terminal
            // at 22 degC gives 22 whatever its flow, as long as rho*Qv is non-zero.
            double lDbT = 0;
            double lDbQ = 0;
            foreach (var lVentil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lDbT += lVentil_Specifique_Repris.Temp_Int * lVentil_Specifique_Repris.Rho_Int * lVentil_Specifique_Repris.Qv_rep_cond;
                lDbQ += lVentil_Specifique_Repris.Rho_Int * lVentil_Specifique_Repris.Qv_rep_cond;
            }

            m_T_Air_Int = lDbT / lDbQ;
            return m_T_Air_Int;
        }

        // Calcul des débits (seconde partie)
        public void Calcul_Debits_PartieII()
        {
            // Order matters. Mass flows come first, then the volume flows derived from them, then
            // the fresh-air flow, then the fresh-air ratio, and finally fan power, which reads
            // m_Qv_souf_cond. During night cooling the volume flows are not refreshed, so
            // m_Qv_souf_cond keeps its previous value.
            Calcul_Debits_Massiques();

            if (i_rafnoc_active == 0)
            {
                Maj_Debit_Volumiques();
            }

            Calcul_Debit_AN();

            // Gives the fresh-air fraction of the supply mass flow. Example: 0.6 kg/s of fresh air
            // in a 2.0 kg/s supply gives 0.3. During night cooling the fresh air equals the
            // supply, so the ratio is 1. A zero supply flow gives NaN or infinity.
            m_T_aux_AN = m_Boite_Melange.Qm_air_neuf / m_Qm_souf_cond;

            Calcul_Consommation_Ventilateur();

            // During night cooling the curve-based powers are replaced by the fixed
            // m_Pvent_rafnoc_* values. The curve result is still computed above, but it is only
            // used outside night cooling.
            if (m_i_rafnoc_active == 1)
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_rafnoc_rep;
                m_Ventilateur_Soufflage.C_vent = m_Pvent_rafnoc_souf;
            }
            else
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_rep;
                m_Ventilateur_Soufflage.C_vent = m_Pvent_souf;
            }

            // The precooling coil runs only once the flows are final, and consumption is
            // distributed after that.
            m_Batterie_Prefroid.Run_System();
            Dispatch_Conso();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            // Totals are built over the dispatcher's keys. Each key must also exist in the coil's
            // dictionary, or the lookup throws KeyNotFoundException; keys found only in the coil's
            // dictionary are dropped. Example: dispatcher 120 and coil 30 on one key give 150.
            Dictionary<RT_Poste_Conso_Ventil, double> lH1 = m_Dispatcheur_Soufflage.Calcul_Conso_System();
            Dictionary<RT_Poste_Conso_Ventil, double> lH2 = m_Batterie_Prefroid.Calcul_Conso_System();

            Dictionary<RT_Poste_Conso_Ventil, double> lConso = new Dictionary<RT_Poste_Conso_Ventil, double>();
            foreach (RT_Poste_Conso_Ventil lkey in lH1.Keys)
            {
                lConso[lkey] = lH1[lkey] + lH2[lkey];
            }

            return lConso;
        }

        // Calcul des débits massiques
        private void Calcul_Debits_Massiques()
        {
            // Both totals are reset on each call. During night cooling they are plain sums of
            // rho*Qv over the terminals' current volume flows. Otherwise each terminal contributes
            // according to the sign of its Psys, and the terminals must be the DAV subclasses for
            // the casts to succeed.
            m_Qm_rep_cond = 0;
            m_Qm_souf_cond = 0;
            double lPsys = 0;

            if (m_i_rafnoc_active == 1)
            {
                foreach (IMoteur_Ventil_Specifique_Repris lVentil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    m_Qm_rep_cond += lVentil.Rho_Int * lVentil.Qv_rep_cond;
                }

                foreach (IMoteur_Ventil_Specifique_Souffle lVentil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    m_Qm_souf_cond += lVentil.Rho_Souff * lVentil.Qv_souf_cond;
                }
            }
            else
            {
                foreach (var lVentilSpec in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    lPsys = ((COMETH_Ventil_Specifique_Repris_DAV)lVentilSpec).Psys;
                    if (lPsys == 0)
                    {
                        // A zero Psys uses the terminal's ZN flow, and a positive Psys uses its CH
                        // flow.
                        m_Qm_rep_cond += lVentilSpec.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)lVentilSpec).Qv_rep_ZN_cond;
                    }
                    else if (lPsys > 0)
                    {
                        m_Qm_rep_cond += lVentilSpec.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)lVentilSpec).Qv_rep_CH_cond;
                    }
                    else if (lPsys < 0)
                    {
                        // A negative Psys is turned into extra mass flow using the
                        // indoor-minus-supply temperature difference, then added to the ZN flow.
                        // If the two temperatures are equal, the running total is replaced (not
                        // added to) by -1e-6. A total of exactly zero is also forced to -1e-6.
                        if (m_T_Air_Int != m_T_Air_Souffle_CTA)
                        {
                            m_Qm_rep_cond += lPsys / (m_Ca * (m_T_Air_Int - m_T_Air_Souffle_CTA)) + lVentilSpec.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)lVentilSpec).Qv_rep_ZN_cond;
                        }
                        else
                        {
                            m_Qm_rep_cond = -Math.Pow(10, -6);
                        }
                        if (m_Qm_rep_cond == 0)
                        {
                            m_Qm_rep_cond = -Math.Pow(10, -6);
                        }
                    }
                }

                foreach (var lVentilSpec in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    lPsys = ((COMETH_Ventil_Specifique_Souffle_DAV)lVentilSpec).Psys;
                    if (lPsys == 0)
                    {
                        m_Qm_souf_cond += lVentilSpec.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)lVentilSpec).Qv_souf_ZN_cond;
                    }
                    else if (lPsys > 0)
                    {
                        m_Qm_souf_cond += lVentilSpec.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)lVentilSpec).Qv_souf_CH_cond;
                    }
                    else if (lPsys < 0)
                    {
                        if (m_T_Air_Int != m_T_Air_Souffle_CTA)
                        {
                            // The supply side mirrors the extract rule, with the sign of Psys
                            // flipped and +1e-6 as the fallback. Example: Psys -2000, m_Ca*(Tint -
                            // Tsupply) 4000 and rho*Qv_ZN 1.2 add 2000/4000 + 1.2 = 1.7 to the
                            // supply, while the extract side adds -0.5 + 1.2 = 0.7.
                            m_Qm_souf_cond += (lPsys * -1) / (m_Ca * (m_T_Air_Int - m_T_Air_Souffle_CTA)) + lVentilSpec.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)lVentilSpec).Qv_souf_ZN_cond;
                        }
                        else
                        {
                            m_Qm_souf_cond = Math.Pow(10, -6);
                        }
                        if (m_Qm_souf_cond == 0)
                        {
                            m_Qm_souf_cond = Math.Pow(10, -6);
                        }
                    }
                }
            }

            // The final supply mass flow goes to the mixing box and to every component after it;
            // the fans do not receive it here.
            m_Boite_Melange.Qm_souf_cond = m_Qm_souf_cond;
            m_Batterie_Prechaud.Qm_souf_cond = m_Qm_souf_cond;
            m_Humidificateur.Qm_souf_cond = m_Qm_souf_cond;
            m_Batterie_Prefroid.Qm_souf_cond = m_Qm_souf_cond;
        }

        // Mise à jour des débits volumiques
        private void Maj_Debit_Volumiques()
        {
            // Each terminal's volume flow is the unit's total mass flow divided by that terminal's
            // own density, and the unit total is the sum of these values. Example: a total of 2.4
            // kg/s and two extract terminals at rho 1.2 give 2.0 each and an m_Qv_rep_cond of 4.0.
            m_Qv_souf_cond = 0;
            m_Qv_rep_cond = 0;

            foreach (IMoteur_Ventil_Specifique_Repris lMoteurVentilRep in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                lMoteurVentilRep.Qv_rep_cond = m_Qm_rep_cond / lMoteurVentilRep.Rho_Int;
                m_Qv_rep_cond += lMoteurVentilRep.Qv_rep_cond;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVentilSouff in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                lMoteurVentilSouff.Qv_souf_cond = m_Qm_souf_cond / lMoteurVentilSouff.Rho_Souff;
                m_Qv_souf_cond += lMoteurVentilSouff.Qv_souf_cond;
            }
        }

        // Calcul du débit d'air neuf
        private void Calcul_Debit_AN()
        {
            // During night cooling, all supply air is fresh air.
            if (m_i_rafnoc_active == 1)
            {
                m_Boite_Melange.Qm_air_neuf = m_Qm_souf_cond;
                return;
            }
            double lAux1 = 0;
            double lAux2 = 0;
            // lAux1 is the minimum fresh-air mass flow, the sum of rho*Qv_ZN over the supply
            // terminals. It is counted only in occupied hours; in unoccupied hours it stays 0.
            if (m_Ivent[Cadenceur.T_Simul.Valeur] == 1)
            {
                foreach (IMoteur_Ventil_Specifique_Souffle lVentil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
                {
                    lAux1 += ((COMETH_Ventil_Specifique_Souffle_DAV)lVentil).Qv_souf_ZN_cond * lVentil.Rho_Souff;
                }
            }
            // Below T_ENC, only the minimum is taken. Between T_ENC and T_ext_T_AN, fresh air
            // rises linearly from the minimum to the full supply. From T_ext_T_AN up to T_extref,
            // fresh air is the full supply. At or above T_extref it falls back to the minimum.
            if (m_T_AN < m_T_ENC)
            {
                lAux2 = lAux1;
            }
            else
            {
                if (m_T_AN < m_T_ext_T_AN)
                {
                    // Example: T_ENC 12, T_ext_T_AN 18, m_T_AN 15, lAux1 1 and a supply of 3 give
                    // 1 + 2 * 3 / 6 = 2 kg/s.
                    lAux2 = lAux1 + (m_Qm_souf_cond - lAux1) * ((m_T_AN - m_T_ENC) / (m_T_ext_T_AN - m_T_ENC));
                }
                else
                {
                    if (m_T_AN < m_T_extref)
                    {
                        lAux2 = m_Qm_souf_cond;
                    }
                    else
                    {
                        lAux2 = lAux1;
                    }
                }
            }

            // Transmission à la boîte de mélange
            m_Boite_Melange.Qm_air_neuf = lAux2;
        }

        // Calcul de la consommation du ventilateur
        private void Calcul_Consommation_Ventilateur()
        {
            double Taux_charge_vent;
            // The load ratio is the supply volume flow over the maximum for the occupancy state,
            // capped at 1 and cut to 0 below 0.001. Example: 0.45 over an occupied maximum of 0.9
            // gives 0.5. A zero maximum gives infinity, which the cap turns into 1, or NaN for
            // 0/0.
            if (m_Ivent[Cadenceur.T_Simul.Valeur] == 0)
            {
                Taux_charge_vent = m_Qv_souf_cond / m_Q_souf_cond_max_inocc;
            }
            else
            {
                Taux_charge_vent = m_Qv_souf_cond / m_Q_souf_cond_max_occ;
            }
            if (Taux_charge_vent > 1)
            {
                Taux_charge_vent = 1;
            }
            if (Taux_charge_vent < 0.001)
            {
                Taux_charge_vent = 0;
            }

            double lCvent = Calcul_Cvent(Taux_charge_vent);

            // Sums the Ven_State of all terminals and collapses the result to 0 or 1. Any non-zero
            // sum selects the power values at index 1 for both fans.
            m_Ven_State = 0;
            foreach (IMoteur_Ventil_Specifique_Repris lVentil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                m_Ven_State += lVentil.Ven_State;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle lVentil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                m_Ven_State += lVentil.Ven_State;
            }

            if (m_Ven_State != 0)
            {
                m_Ven_State = 1;
            }

            // Calcul des puissances de soufflage et reprise
            m_Pvent_rep = m_Pvent_rep_tab[m_Ven_State] * lCvent;
            m_Pvent_souf = m_Pvent_souf_tab[m_Ven_State] * lCvent;
        }

        // Calcul de consommation du ventilateur - Variation de fréquence
        private delegate double D_Calcul_Cvent(double aTauxCharge);
        private double Calcul_Cvent_DAV_Cas_Variation_Frequence(double lTaux_charge_vent)
        {
            // Variable-frequency curve: quadratic above a load ratio of 0.3, a flat 0.12 for any
            // positive ratio up to 0.3, and 0 only at a ratio of exactly zero. Example: a ratio of
            // 0.5 gives 1.9107*0.25 - 0.9579*0.5 + 0.23 = 0.2287, and a ratio of 1 gives 1.1828.
            if (lTaux_charge_vent > 0.3)
            {
                return (1.9107 * Math.Pow(lTaux_charge_vent, 2) - 0.9579 * lTaux_charge_vent + 0.23);
            }
            else
            {
                if (lTaux_charge_vent == 0)
                {
                    return 0;
                }
                else
                {
                    return 0.12;
                }
            }
        }

        // Calcul de consommation du ventilateur - Aubes inclinées arrière
        private double Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Arriere(double lTaux_charge_vent)
        {
            // Backward-inclined blades: quadratic above 0.2, a flat 0.56 for positive ratios up to
            // 0.2, and 0 at exactly zero. Example: a ratio of 1 gives -0.4464 + 1.2107 + 0.33 =
            // 1.0943.
            if (lTaux_charge_vent > 0.2)
            {
                return (-0.4464 * Math.Pow(lTaux_charge_vent, 2) + 1.2107 * lTaux_charge_vent + 0.33);
            }
            else
            {
                if (lTaux_charge_vent == 0)
                {
                    return 0;
                }
                else
                {
                    return 0.56;
                }
            }
        }

        // Calcul de consommation du ventilateur - Aubes inclinées avant
        private double Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Avant(double lTaux_charge_vent)
        {
            // Forward-inclined blades: quadratic above 0.3, a flat 0.5 for positive ratios up to
            // 0.3, and 0 at exactly zero. Example: a ratio of 0.5 gives 0.2902 - 0.1840 + 0.52 =
            // 0.6262, and a ratio of 1 gives 1.3128.
            if (lTaux_charge_vent > 0.3)
            {
                return (1.1607 * Math.Pow(lTaux_charge_vent, 2) - 0.3679 * lTaux_charge_vent + 0.52);
            }
            else
            {
                if (lTaux_charge_vent == 0)
                {
                    return 0;
                }
                else
                {
                    return 0.5;
                }
            }
        }

        // Calcul de chaleur ventilation
        public override double H_vent
        {
            get
            {
                // Returns the value computed in the end-of-hour handler; the setter discards
                // whatever is assigned.
                return m_H_vent;
            }
            set { }
        }
    }
}
