/*
 * Simulates one thermal group of a COMETH zone hour by hour. It builds engine objects from the
 * NORBEMEX group (baies with their mobile protections, walls, lighting, emitters, ventilation
 * bouches, aerations and ceiling fans) and then drives them from clock events. At initialisation
 * it computes envelope surfaces and season flags, and each day it reruns the season algorithm.
 * Each hour it first pushes last hour's temperatures and humidity to the components, then mixes
 * incoming air and solves the emitter/RC crossing and the moisture balance. The calculation mode
 * chosen at construction sets the delegates that run around the crossing and the output writer; a
 * virtual hall only runs the moisture balance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core.Exceptions;
using RE2020.Core.Enums;
using RE2020.Core.Typologie;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Groupe pour moteur de calcul COMETH.
    /// </summary>
    internal class COMETH_Groupe : COMETH_Objet, IMoteur_Groupe
    {
        #region Properties
        /// <summary>
        /// Recomputed in OnNewHour_Init from last hour's air temperature and then handed to the
        /// ventilation bouches, the envelope leakage elements and the local fans.
        /// </summary>
        public double Rho_Int { get => m_Rho_Int; set => m_Rho_Int = value; }

        public double Debit_Air_Neuf { get => m_Debit_Air_Neuf; set => m_Debit_Air_Neuf = value; }

        public double Debit_Massique_Groupe { get => m_Debit_Mas_Gr; set => m_Debit_Mas_Gr = value; }

        public double Debit_Air_Traversant { get => m_Debit_Air_Traversant; set => m_Debit_Air_Traversant = value; }

        /// <summary>
        /// Humidity carried over from the end of the previous hour. The new-hour handlers copy
        /// Wi_fin into it before the hour is computed, and Transmet_Donnees_Du_Groupe passes it to
        /// the crossing as Wi_fin_prev.
        /// </summary>
        internal double Wi_prev { get => m_Wi_prev; set => m_Wi_prev = value; }

        internal double Wi_fin { get => m_Wi_fin; set => m_Wi_fin = value; }

        public double Weq { get => m_Weq; set => m_Weq = value; }

        public double Heq { get => m_Heq; set => m_Heq = value; }
        public double Meq { get => m_Meq; set => m_Meq = value; }
        public bool Aut_Fr_Pro { get => m_Aut_Fr_Pro; set => m_Aut_Fr_Pro = value; }
        public bool Aut_Ch_Pro { get => m_Aut_Ch_Pro; set => m_Aut_Ch_Pro = value; }
        /// <summary>
        /// Effective heating and cooling authorisations are kept as 0/1 integers. The season result
        /// handlers overwrite them, and Transmet_Saison converts them to booleans for the crossing.
        /// </summary>
        public int Aut_Fr_Eff { get => m_Aut_Fr_Eff; set => m_Aut_Fr_Eff = value; }
        public int Aut_Ch_Eff { get => m_Aut_Ch_Eff; set => m_Aut_Ch_Eff = value; }
        /// <summary>
        /// Read by Choix_Mode_Calcul in the Th_C, Th_DC and Th_EC modes. When it is 0 the group
        /// subscribes to the season results; otherwise it only asks the season object to test its
        /// events.
        /// </summary>
        public int Max_Id_Raccord_Reseau { get => m_Max_Id_Raccord_Reseau; set => m_Max_Id_Raccord_Reseau = value; }

        /// <summary>
        /// Read-only copies of the crossing results, refreshed at the end of Calcul_Groupe_Reel.
        /// Until that first runs they keep their default of 0 or false.
        /// </summary>
        public double Temp_air { get => m_Temp_air; }

        public double Temp_op { get => m_O_Temp_op; }

        public bool Auth_fr { get => m_Auth_Fr; }

        public bool Auth_ch { get => m_Auth_Ch; }

        public double Temp_air_moy { get => m_Temp_air_moy; }

        public double Temp_op_moy { get => m_Temp_op_moy; }
        public double O_Q_sys_lat { get => m_O_Q_sys_lat; set => m_O_Q_sys_lat = value; }

        public double O_AT_gr { get => m_O_AT_gr; }
        public double O_AT_Perm_gr { get => m_O_AT_Perm_gr; }
        public double O_Abaies_sud_gr { get => m_O_Abaies_sud_gr; }
        public double O_Aparoi_vert_gr { get => m_O_Aparoi_vert_gr; }
        public double O_Aparoi_horiz_gr { get => m_O_Aparoi_horiz_gr; }
        public double O_Abaies_vert_gr { get => m_O_Abaies_vert_gr; }
        public double O_Abaies_horiz_gr { get => m_O_Abaies_horiz_gr; }
        /// <summary>
        /// Hourly final-energy matrix of the group. OnNewHour_Init clears it, Receive_Cef adds into
        /// it, and Bilan_Energies_Consommees copies it to the outputs.
        /// </summary>
        public COMETH_Matrice_Consommation Q_Cef { get => m_Q_Cef_gr; set => m_Q_Cef_gr = value; }
        public double O_CeF_aux_ds { get => m_O_Cef_aux_ds; set => m_O_Cef_aux_ds = value; }
        /// <summary>
        /// Rolling 168-hour windows of the three conductances. Calcul_Deperdition_Semaine fills
        /// them and Calcul_DTI averages them. Init_Objects pre-fills them with zeros so their
        /// length stays at 168.
        /// </summary>
        public Queue<double> Hei_Semaine { get => m_Hei_Semaine; set => m_Hei_Semaine = value; }
        public Queue<double> Hes_Semaine { get => m_Hes_Semaine; set => m_Hes_Semaine = value; }
        public Queue<double> Hth_Semaine { get => m_Hth_Semaine; set => m_Hth_Semaine = value; }
        /// <summary>
        /// Written only by Calcul_DTI, so it stays 0 in modes whose output writer never calls that
        /// method.
        /// </summary>
        public double DTI { get => m_DTI; }
        private double At { get => m_At; }
        public double V { get => m_V; }
        public double S_H2O_eq { get => m_S_H2O_eq; }
        public double Fsa { get => m_Fsa; }
        public double Agr { get => m_Agr; }
        public double[] Temp_Cons_Fr { get => m_Temp_Cons_Fr; }
        public double[] Temp_Cons_Ch { get => m_Temp_Cons_Ch; }
        public bool Is_Hall { get => m_Is_Hall; }
        public bool Is_Hall_Virtuel { get => m_Is_Hall_Virtuel; }
        internal double R { get => m_R; }
        internal double Atgr { get => m_Atgr; }
        public double Pocc { get => m_Pocc; }
        public bool Is_climatise { get => m_Is_Climatise; }
        public bool Is_climfictive { get => m_Is_ClimFictive; }
        #endregion
        #region champs privés
        private double m_Atgr;
        private double[] m_Ind_occ;
        private double[] m_Ind_occ_gpm;
        private double[] m_Ind_Ecl;
        private double m_Pderog;
        /// <summary>
        /// Default occupation value used until Copy overwrites it from the business group; a
        /// virtual hall keeps 0.5.
        /// </summary>
        private double m_Pocc = 0.5;
        private int m_Iheberge;
        /// <summary>
        /// Starting humidity values, used until the first hour is computed. Wi_fin seeds Wi_prev at
        /// the first new hour.
        /// </summary>
        private double m_Wi_fin = 0.002;
        private double m_Weq = 0.002;
        /// <summary>
        /// Set by Receive_Qrep according to whether a report quantity is positive, and forwarded to
        /// the soufflage bouches during the next hourly calculation.
        /// </summary>
        private bool m_Is_Gen_report_Ch_h_1;
        private bool m_Is_Gen_report_Fr_h_1;
        /// <summary>
        /// Absolute value of the hour's ceiling-fan temperature correction. Calcul_Brasseur_Air
        /// writes it and Injecte_Data_Sortie_C outputs it.
        /// </summary>
        private double m_Dtheta_tot_BA;
        private bool m_Is_Climatise;
        private bool m_Is_ClimFictive;
        private double m_Temp_air;
        private double m_O_Temp_op;
        private double m_Temp_air_moy;
        private double m_Temp_op_moy;
        private double m_Rho_Int;
        private double m_Debit_Air_Neuf;
        private double m_Debit_Mas_Gr;
        private double m_Debit_Air_Traversant;
        /// <summary>
        /// Sum of the aeration soufflage flows of the hour. Calcul_Aeration_Fenetres builds it at
        /// the new hour, and Bilan_Echange_Air compares it with the window inflow.
        /// </summary>
        private double m_Qm_Aeration;
        private double m_Wi_prev;
        private double m_Heq;
        private double m_Meq;
        private double m_O_Q_sys_lat;
        private bool m_Aut_Fr_Pro;
        private bool m_Aut_Ch_Pro;
        private int m_Aut_Fr_Eff;
        private int m_Aut_Ch_Eff;
        private int m_Max_Id_Raccord_Reseau;
        private bool m_Auth_Fr;
        private bool m_Auth_Ch;
        /// <summary>
        /// Hourly heating and cooling needs computed by the B and C output writers. The Th_B season
        /// feed enqueues whichever values were written last.
        /// </summary>
        double m_B_Ch_Horaire;
        double m_B_Fr_Horaire;
        double m_W_Ecl_Horaire;
        /// <summary>
        /// Accumulate over Receive_Qreq_Ch/Fr calls and are zeroed only by Init_Conso. The ThCE
        /// season feed enqueues them every hour.
        /// </summary>
        private double m_Q_reqgr_ch;
        private double m_Q_reqgr_fr;
        private double m_O_Psys;
        private COMETH_Matrice_Consommation m_Q_Cef_gr;
        /// <summary>
        /// Hourly accumulators cleared in OnNewHour_Init and filled by the Receive_ methods during
        /// the hour.
        /// </summary>
        private double m_O_Qprelec;
        private double m_O_Cef_aux_dp;
        private double m_O_Cef_aux_ds;
        private Queue<double> m_Hei_Semaine;
        private Queue<double> m_Hes_Semaine;
        private Queue<double> m_Hth_Semaine;
        private double m_DTI;
        private double m_O_AT_gr;
        private double m_O_AT_Perm_gr;
        private double m_O_Abaies_sud_gr;
        private double m_O_Aparoi_vert_gr;
        private double m_O_Aparoi_horiz_gr;
        private double m_O_Abaies_vert_gr;
        private double m_O_Abaies_horiz_gr;
        private double m_At;
        private double m_V;
        private double m_S_H2O_eq;
        private double m_Fsa;
        public double m_Agr;
        private double[] m_Temp_Cons_Fr;
        private double[] m_Temp_Cons_Ch;
        private bool m_Is_Hall;
        private bool m_Is_Hall_Virtuel;
        private double m_R;
        /// <summary>
        /// Hourly heating and cooling setpoint indicators, handed to the relance object in
        /// Transfert_Data right after it is created.
        /// </summary>
        private float[] m_IndChaud;
        private float[] m_IndFroid;
        private double[] m_Ind_Vac;
        private COMETH_Baie_Collection m_Baie_Collection;
        private COMETH_Lineaire_Collection m_Lineaire_Collection;
        private COMETH_Paroi_Opaque_Collection m_Paroi_Opaque_Collection;
        private COMETH_Croisement_Emetteur_Rc m_Croisement_Emetteur_Rc;
        private COMETH_Bilan_Hydrique m_Bilan_Hydrique;
        private COMETH_Eclairage_Collection m_Eclairage_Collection;
        private COMETH_Emetteur_Chaud_Collection m_Emetteur_chaud_Collection;
        private COMETH_Emetteur_Froid_Collection m_Emetteur_froid_Collection;
        private IMoteur_Ventilateur_Local_Collection m_Ventilateur_local_Collection;
        private COMETH_Emetteur_ECS_Collection m_Emetteur_ECS_Collection;
        private COMETH_Transparence_Enveloppe_Collection m_Transparence_Enveloppe_Collection;
        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Souffle_Collection;
        private COMETH_Apport_Interne_Collection m_Apport_Interne_Collection;
        private IMoteur_Calcul_Pertes_Recuperable m_Pertes_Recuperable;
        private COMETH_Inertie m_Inertie;
        private COMETH_Echange_Air_Collection m_Echange_Air_Souffle;
        private COMETH_Echange_Air_Collection m_Echange_Air_Repris;
        private COMETH_Ouverture_Baies m_Ouverture_Baies;
        private COMETH_Indicateurs_Confort m_Indicateurs_Confort;
        private COMETH_Calcul_Confort_Dete m_Indicateurs_Confort_dete;
        private COMETH_Saison_Groupe m_Saison_Groupe;
        private COMETH_Relance m_Relance;
        private COMETH_Aeration_Collection m_Aeration_Collection;
        private COMETH_Brasseur_Air_Collection m_Brasseur_Air_Collection;
        private IMoteur_Emission_Rafraichissement_Direct m_Em_Raf_Direct;
        private COMETH_Data_Sortie_Groupe m_Data_Sortie_Groupe;
        /// <summary>
        /// The base lists hold only the bouches not tied to an aeration (Index_Aeration 0). The
        /// specific lists hold every bouche.
        /// </summary>
        private List<COMETH_Ventil_Specifique_Base_Souffle> m_Ventil_Base_Souffle_Groupe = new List<COMETH_Ventil_Specifique_Base_Souffle>();
        private List<COMETH_Ventil_Specifique_Base_Repris> m_Ventil_Base_Repris_Groupe = new List<COMETH_Ventil_Specifique_Base_Repris>();
        /// <summary>
        /// Natural-lighting area ratios and Einat values computed by Calcul_EclEvent. The Einat
        /// fields are not reset there, so when an area is zero the value from an earlier call
        /// stays.
        /// </summary>
        private double aAeclNat2_gr;
        private double aAeclNat01_gr;
        private double aAeclNat2;
        private double aAeclNat01;
        private double aEinatVN_grp;
        private double aEinatGV_grp;
        private double aEinatGVU_grp;
        private double aEinat_GV_GVU;
        #endregion
        #region delegates
        /// <summary>
        /// Delegates chosen at construction. Calcul_Groupe picks the real or the virtual hourly
        /// routine. The two Mode_Calcul slots and the season feed depend on the calculation mode,
        /// and Injecte_Data selects the mode's hourly output writer.
        /// </summary>
        delegate void Delegate_Calcul_Groupe();
        private Delegate_Calcul_Groupe Calcul_Groupe;
        delegate void Mode_Calcul();
        private Mode_Calcul Mode_Calcul_En_Cours_Post_Croisement;
        private Mode_Calcul Mode_Calcul_En_Cours_Relance;
        delegate void D_Transmet_Donnees_Saison();
        private D_Transmet_Donnees_Saison m_Transmet_Donnees_Saison;
        delegate void D_Injection();
        private D_Injection Injecte_Data;




        #endregion
        #region Events
        //---------------Event public handler-----------------------
        public event EventHandler OnNewHour_Zone_Ventil_Meca;
        /// <summary>
        /// Raised at the end of Calcul_Ventilation_Mecanique, once every bouche has its
        /// start-of-hour interior state.
        /// </summary>
        protected virtual void NewHour_Zone_Ventil_Meca(EventArgs e)
        {
            if (OnNewHour_Zone_Ventil_Meca != null)
                OnNewHour_Zone_Ventil_Meca(this, e);
        }

        public event EventHandler OnNewHour_Zone_Ven_Multi_Fonctions;
        protected virtual void NewHour_Zone_Multi_Fonctions(EventArgs e)
        {
            if (OnNewHour_Zone_Ven_Multi_Fonctions != null)
                OnNewHour_Zone_Ven_Multi_Fonctions(this, e);
        }

        public event EventHandler OnEndHour_Zone_Ventil_Meca;
        /// <summary>
        /// Raised in Calcul_Groupe_Reel after MAJ_Ventilation_Mecanique, so handlers see the
        /// post-crossing temperature, density and humidity.
        /// </summary>
        protected virtual void EndHour_Zone_Ventil_Meca(EventArgs e)
        {
            if (OnEndHour_Zone_Ventil_Meca != null)
                OnEndHour_Zone_Ventil_Meca(this, e);
        }
        #endregion

        #region public properties
        public double[] Ind_occ { get => m_Ind_occ; }
        public double[] Ind_occ_gpm { get => m_Ind_occ_gpm; }
        public double[] Ind_Vac { get => m_Ind_Vac; }
        public double[] Ind_Ecl { get => m_Ind_Ecl; }
        public double Pderog { get => m_Pderog; }
        public int Iheberge { get => m_Iheberge; set => m_Iheberge = value; }
        public float[] IndChaud { set => m_IndChaud = value; get => m_IndChaud; }
        public float[] IndFroid { set => m_IndFroid = value; get => m_IndFroid; }
        public List<COMETH_Ventil_Specifique_Base_Souffle> Ventil_Base_Souffle_Groupe
        {
            get => m_Ventil_Base_Souffle_Groupe;
            set => m_Ventil_Base_Souffle_Groupe = value;
        }
        public List<COMETH_Ventil_Specifique_Base_Repris> Ventil_Base_Repris_Groupe
        {
            get => m_Ventil_Base_Repris_Groupe;
            set => m_Ventil_Base_Repris_Groupe = value;
        }
        public COMETH_Croisement_Emetteur_Rc Croisement_Emetteur_Rc { get => m_Croisement_Emetteur_Rc; set => m_Croisement_Emetteur_Rc = value; }
        public COMETH_Bilan_Hydrique Bilan_Hydrique { get => m_Bilan_Hydrique; set => m_Bilan_Hydrique = value; }
        public COMETH_Eclairage_Collection Eclairage_Collection { get => m_Eclairage_Collection; set => m_Eclairage_Collection = value; }
        public COMETH_Baie_Collection Baie_Collection { get => m_Baie_Collection; set => m_Baie_Collection = value; }
        public COMETH_Paroi_Opaque_Collection Paroi_Opaque_Collection { get => m_Paroi_Opaque_Collection; set => m_Paroi_Opaque_Collection = value; }
        public COMETH_Lineaire_Collection Lineaire_Collection { get => m_Lineaire_Collection; set => m_Lineaire_Collection = value; }
        public COMETH_Emetteur_Chaud_Collection Emetteur_chaud_Collection { get => m_Emetteur_chaud_Collection; set => m_Emetteur_chaud_Collection = value; }
        public IMoteur_Ventilateur_Local_Collection Ventilateur_local_Collection { get => m_Ventilateur_local_Collection; set => m_Ventilateur_local_Collection = value; }
        public COMETH_Emetteur_Froid_Collection Emetteur_froid_Collection { get => m_Emetteur_froid_Collection; set => m_Emetteur_froid_Collection = value; }
        public COMETH_Emetteur_ECS_Collection Emetteur_ECS_Collection { get => m_Emetteur_ECS_Collection; set => m_Emetteur_ECS_Collection = value; }
        public COMETH_Transparence_Enveloppe_Collection Transparence_Enveloppe_Collection { get => m_Transparence_Enveloppe_Collection; set => m_Transparence_Enveloppe_Collection = value; }
        public List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get => m_Ventil_Specifique_Repris_Collection; set => m_Ventil_Specifique_Repris_Collection = value; }
        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Souffle_Collection { get => m_Ventil_Specifique_Souffle_Collection; set => m_Ventil_Specifique_Souffle_Collection = value; }
        public COMETH_Apport_Interne_Collection Apport_Interne_Collection { get => m_Apport_Interne_Collection; set => m_Apport_Interne_Collection = value; }
        public IMoteur_Calcul_Pertes_Recuperable Pertes_Recuperable { get => m_Pertes_Recuperable; set => m_Pertes_Recuperable = value; }
        public COMETH_Inertie Inertie { get => m_Inertie; set => m_Inertie = value; }
        public COMETH_Echange_Air_Collection Echange_Air_Souffle { get => m_Echange_Air_Souffle; set => m_Echange_Air_Souffle = value; }
        public COMETH_Echange_Air_Collection Echange_Air_Repris { get => m_Echange_Air_Repris; set => m_Echange_Air_Repris = value; }
        public COMETH_Indicateurs_Confort Indicateurs_Confort { get => m_Indicateurs_Confort; set => m_Indicateurs_Confort = value; }
        public COMETH_Calcul_Confort_Dete indicateurs_Confort_dete { get => m_Indicateurs_Confort_dete; set => m_Indicateurs_Confort_dete = value; }
        public COMETH_Saison_Groupe Saison_Groupe { get => m_Saison_Groupe; set => m_Saison_Groupe = value; }
        /// <summary>
        /// Read-only: the relance object is created in Transfert_Data from the group's relance
        /// data.
        /// </summary>
        public COMETH_Relance Relance { get => m_Relance; }
        public COMETH_Aeration_Collection Aeration_Collection { get => m_Aeration_Collection; set => m_Aeration_Collection = value; }
        public COMETH_Brasseur_Air_Collection Brasseur_Air_Collection { get => m_Brasseur_Air_Collection; set => m_Brasseur_Air_Collection = value; }
        public IMoteur_Emission_Rafraichissement_Direct Em_Raf_Direct { get => m_Em_Raf_Direct; set => m_Em_Raf_Direct = value; }
        public COMETH_Data_Sortie_Groupe Data_Sortie_Groupe { get => m_Data_Sortie_Groupe; set => m_Data_Sortie_Groupe = value; }
        #endregion
        /// <summary>
        /// Constructeur du groupe virtuel.
        /// </summary>
        /// <param name="aCalcul"></param>
        /// <param name="aCOMETH_Zone"></param>
        public COMETH_Groupe(COMETH_Event_Raiser aCalcul, COMETH_Zone aCOMETH_Zone)
        {
            // Virtual-hall setup copies no business data. The season object uses the virtual-hall
            // algorithm, and each new hour only rolls the humidity forward
            // (Groupe_Virtuel_init_pas_en_cours).
            ParentZone = aCOMETH_Zone;
            ParentBatiment = aCOMETH_Zone.ParentBatiment;
            ParentProjet = aCOMETH_Zone.ParentProjet;
            Init_Objects();
            // Must exist before Choix_Mode_Calcul, which subscribes to this object's season
            // events.
            m_Saison_Groupe = new COMETH_Saisons_Groupe_AlgoHallVirtuel();
            Calcul_Groupe = Calcul_Groupe_Virtuel;
            Cadenceur.OnNewHour += Groupe_Virtuel_init_pas_en_cours;
            Cadenceur.OnInitialization += COMETH_Groupe_Initialize;
            // The hall event drives the hourly calculation, which here is Calcul_Groupe_Virtuel
            // through the Calcul_Groupe delegate. This constructor creates no output object and no
            // summer comfort calculator.
            aCalcul.Calcul_Hall_Event += Calcul_Horaire_Groupe;
            Choix_Mode_Calcul();
        }

        /// <summary>
        /// Constructeur d'un groupe réel.
        /// </summary>
        /// <param name="aGroupe"></param>
        /// <param name="aData_Sortie_Groupe"></param>
        /// <param name="aCalcul"></param>
        /// <param name="aCOMETH_Zone"></param>
        /// <exception cref="NotSupportedException"></exception>
        public COMETH_Groupe(NORBEMEX_Groupe aGroupe, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe, COMETH_Event_Raiser aCalcul, COMETH_Zone aCOMETH_Zone)
        {
            // In real-group setup the objects are created first, because Copy writes temperature
            // limits into the crossing object that Init_Objects builds.
            ParentZone = aCOMETH_Zone;
            ParentBatiment = aCOMETH_Zone.ParentBatiment;
            ParentProjet = aCOMETH_Zone.ParentProjet;
            Init_Objects();
            Copy(aGroupe);
            // The season algorithm follows the type of the group's season description. Any type
            // other than the 2012 and 2014 ones throws before any clock event is subscribed.
            if (aGroupe.ISaison is COMETH_Data_Saison_Groupe_Algo2012)
                m_Saison_Groupe = new COMETH_Saisons_Groupe_Algo2012();
            else if (aGroupe.ISaison is COMETH_Data_Saison_Groupe_Algo2014)
                m_Saison_Groupe = new COMETH_Saisons_Groupe_Algo2014();
            else
                throw new NotSupportedException("Type de calcul des saisons inconnu");
            Calcul_Groupe = Calcul_Groupe_Reel;
            Cadenceur.OnInitialization += COMETH_Groupe_Initialize;
            Cadenceur.OnNewHour += OnNewHour_Init;
            Cadenceur.OnNewDay += Groupe_init_jour_en_cours;
            // m_Is_Hall is known only after Copy. Only hall groups attach their hourly calculation
            // to the hall event here.
            if (m_Is_Hall)
            {
                aCalcul.Calcul_Hall_Event += Calcul_Horaire_Groupe;
            }
            // Runs after the season object exists, because it subscribes to that object's events.
            Choix_Mode_Calcul();
            // Built after Copy and before Transfert_Data, which hands it to each baie's opening
            // control.
            m_Indicateurs_Confort_dete = new COMETH_Calcul_Confort_Dete(aGroupe, ParentZone.Usage);
            // Hourly and final outputs go into this object. Transfert_Data later adds
            // per-component output objects to its collections.
            m_Data_Sortie_Groupe = aData_Sortie_Groupe;
            m_Data_Sortie_Groupe.O_Tic_Start = aGroupe.Tic_Start;
            m_Data_Sortie_Groupe.O_Tic_End = aGroupe.Tic_End;
            Cadenceur.OnEndHour += Injecte_Data_Sortie_Horaire;
            Cadenceur.OnFinalization += Injecte_Data_Sortie_Final;
        }
        //----------------------------------------------------------------------------------------------
        //------------------Initialisation des objets----------------------------
        private void Init_Objects()
        {
            // Creates every collection that Copy and Transfert_Data fill. Transfert_Data creates
            // the ECS emitter collection a second time.
            m_Eclairage_Collection = new COMETH_Eclairage_Collection();
            m_Baie_Collection = new COMETH_Baie_Collection();
            m_Paroi_Opaque_Collection = new COMETH_Paroi_Opaque_Collection();
            m_Lineaire_Collection = new COMETH_Lineaire_Collection();
            m_Emetteur_chaud_Collection = new COMETH_Emetteur_Chaud_Collection();
            m_Emetteur_froid_Collection = new COMETH_Emetteur_Froid_Collection();
            m_Emetteur_ECS_Collection = new COMETH_Emetteur_ECS_Collection();
            m_Transparence_Enveloppe_Collection = new COMETH_Transparence_Enveloppe_Collection();
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Ventil_Specifique_Souffle_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            m_Ventilateur_local_Collection = new COMETH_Ventilateur_Local_Collection();
            m_Apport_Interne_Collection = new COMETH_Apport_Interne_Collection();
            m_Pertes_Recuperable = new COMETH_Calcul_Pertes_Recuperables();
            m_Indicateurs_Confort = new COMETH_Indicateurs_Confort();
            m_Croisement_Emetteur_Rc = new COMETH_Croisement_Emetteur_Rc();
            m_Aeration_Collection = new COMETH_Aeration_Collection();
            m_Brasseur_Air_Collection = new COMETH_Brasseur_Air_Collection();
            m_Q_Cef_gr = new COMETH_Matrice_Consommation();

            // The three weekly windows start with 168 zeros, one week of hours.
            // Calcul_Deperdition_Semaine can therefore dequeue before enqueueing, and Calcul_DTI
            // always sums exactly 168 values, counting zeros for hours not yet simulated.
            m_Hei_Semaine = new Queue<double>(168);
            m_Hes_Semaine = new Queue<double>(168);
            m_Hth_Semaine = new Queue<double>(168);
            for (int i = 0; i < 168; i++)
            {
                m_Hei_Semaine.Enqueue(0d);
                m_Hes_Semaine.Enqueue(0d);
                m_Hth_Semaine.Enqueue(0d);
            }
        }

        /// <summary>
        /// Choix du mode de calcul en fonction du paramètres calcul dynamique.
        /// </summary>
        /// <exception cref="NotSupportedException"></exception>
        private void Choix_Mode_Calcul()
        {
            // Starting authorisations per mode: Th_B, Th_DB, Th_C and Th_DC start with heating
            // effective and cooling not. Th_EB, Th_ERef and Th_EC start with neither effective and
            // cooling allowed in prospect. Any other mode throws.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_B || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB)
            {
                m_Aut_Ch_Eff = 1;
                m_Aut_Fr_Eff = 0;
                m_Aut_Ch_Pro = true;
                m_Aut_Fr_Pro = false;
                // In Th_B and Th_DB both crossing hooks are empty. The season history records the
                // hourly needs through the ThB feed, and outputs go through Injecte_Data_Sortie_B.
                Mode_Calcul_En_Cours_Post_Croisement = Calcul_BBIO_Post_Croisement;
                Mode_Calcul_En_Cours_Relance = Calcul_BBIO_Pre_Croisement;
                m_Transmet_Donnees_Saison = m_Transmet_Donnees_Saison_ThB;
                m_Saison_Groupe.OnCalculSaison_Chaud += Get_Resultat_CalculSaison_Chaud;
                m_Saison_Groupe.OnCalculSaison_Froid += Get_Resultat_CalculSaison_Froid;
                Injecte_Data = Injecte_Data_Sortie_B;
            }
            else if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_C || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
            {
                m_Aut_Ch_Eff = 1;
                m_Aut_Fr_Eff = 0;
                m_Aut_Ch_Pro = true;
                m_Aut_Fr_Pro = false;
                Mode_Calcul_En_Cours_Post_Croisement = Calcul_C_Post_Croisement;
                Mode_Calcul_En_Cours_Relance = Calcul_C_Pre_Croisement;
                m_Transmet_Donnees_Saison = m_Transmet_Donnees_Saison_ThCE;
                // When m_Max_Id_Raccord_Reseau is not 0, the season handlers are not attached, so
                // m_Aut_Ch_Eff and m_Aut_Fr_Eff keep the start values set just above.
                if (m_Max_Id_Raccord_Reseau == 0)
                {
                    m_Saison_Groupe.OnCalculSaison_Chaud += Get_Resultat_CalculSaison_Chaud;
                    m_Saison_Groupe.OnCalculSaison_Froid += Get_Resultat_CalculSaison_Froid;
                }
                else
                {
                    m_Saison_Groupe.TestOnNullEvent();
                }
                Injecte_Data = Injecte_Data_Sortie_C;
            }
            else if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_EB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_ERef)
            {
                m_Aut_Ch_Eff = 0;
                m_Aut_Fr_Eff = 0;
                m_Aut_Ch_Pro = false;
                m_Aut_Fr_Pro = true;
                // In Th_EB and Th_ERef the pre-crossing step does nothing, the post-crossing step
                // records the weekly conductances for the DTI, and outputs use
                // Injecte_Data_Sortie_E.
                Mode_Calcul_En_Cours_Post_Croisement = Calcul_EB_Post_Croisement;
                Mode_Calcul_En_Cours_Relance = Calcul_EB_Pre_Croisement;
                m_Transmet_Donnees_Saison = m_Transmet_Donnees_Saison_ThB;
                m_Saison_Groupe.OnCalculSaison_Chaud += Get_Resultat_CalculSaison_Chaud;
                m_Saison_Groupe.OnCalculSaison_Froid += Get_Resultat_CalculSaison_Froid;
                Injecte_Data = Injecte_Data_Sortie_E;
            }
            else if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_EC)
            {
                m_Aut_Ch_Eff = 0;
                m_Aut_Fr_Eff = 0;
                m_Aut_Ch_Pro = false;
                m_Aut_Fr_Pro = true;
                // Th_EC combines the C-mode relance and local-fan steps with the weekly
                // conductance record, and feeds the season history with ThCE data.
                Mode_Calcul_En_Cours_Post_Croisement = Calcul_EC_Post_Croisement;
                Mode_Calcul_En_Cours_Relance = Calcul_EC_Pre_Croisement;
                m_Transmet_Donnees_Saison = m_Transmet_Donnees_Saison_ThCE;
                if (m_Max_Id_Raccord_Reseau == 0)
                {
                    m_Saison_Groupe.OnCalculSaison_Chaud += Get_Resultat_CalculSaison_Chaud;
                    m_Saison_Groupe.OnCalculSaison_Froid += Get_Resultat_CalculSaison_Froid;
                }
                else
                {
                    m_Saison_Groupe.TestOnNullEvent();
                }
                Injecte_Data = Injecte_Data_Sortie_E;
            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }
        }

        /// <summary>
        /// Copie des données de son équivalent métier réel.
        /// </summary>
        /// <param name="aGroupe">Objet métier réel associé au moteur.</param>
        /// <exception cref="SimulationException"></exception>
        public void Copy(NORBEMEX_Groupe aGroupe)
        {
            // gh is the group index. It is the key into every Receive_ dictionary and is passed to
            // the bouches, the season object and the recoverable losses.
            gh = aGroupe.Index;
            m_At = aGroupe.At;
            m_Fsa = aGroupe.Fsa;
            m_Agr = aGroupe.Agr;
            m_Temp_Cons_Fr = aGroupe.Temp_Cons_Fr;
            m_Temp_Cons_Ch = aGroupe.Temp_Cons_Ch;
            m_Ind_occ = aGroupe.Ind_occ;
            m_Ind_occ_gpm = aGroupe.Ind_occ_gpm;
            m_Ind_Ecl = aGroupe.Ind_Ecl;
            m_V = aGroupe.V;
            m_S_H2O_eq = aGroupe.S_H2O_eq;
            m_R = aGroupe.R;
            m_Is_Hall = aGroupe.Is_Hall;
            m_Pocc = aGroupe.Pocc;
            m_Is_Climatise = aGroupe.Is_Climatise;
            m_Is_ClimFictive = aGroupe.Is_ClimFictive;
            m_Pderog = aGroupe.Pderog;
            m_IndChaud = aGroupe.IndChaud;
            m_IndFroid = aGroupe.IndFroid;
            m_Ind_Vac = aGroupe.Ind_vac;
            m_Iheberge = aGroupe.Iheberge;
            // Requires m_Croisement_Emetteur_Rc, which Init_Objects created.
            m_Croisement_Emetteur_Rc.Rc.TempAirMax = aGroupe.TempAirMax;
            m_Croisement_Emetteur_Rc.Rc.TempAirMin = aGroupe.TempAirMin;

        }

        private void COMETH_Groupe_Initialize(object sender, EventArgs e)
        {
            // Recomputes the surfaces at clock initialisation, in the order the plancher-bas
            // method needs, since it reuses the baie areas stored by the first call.
            Calcul_Surface_Parois_Dep_Groupe();
            Calcul_Surface_Parois_Dep_Plancher_Bas_Groupe();
            Calcul_Surface_Baies_Sud_Groupe();
            // A virtual hall has no season transfer. Real groups push the initial authorisations
            // and season to the crossing, baies, fans and relance.
            if (!Is_Hall_Virtuel)
            {
                // Transmission des données de saison
                Transmet_Saison();
            }
        }

        /// <summary>
        /// Transfert des les data d'instanciation vers l'objet métier du groupe.
        /// </summary>
        /// <param name="aGroupe">Objet du groupe à transferer.</param>
        /// <param name="aMasque_Collection">Collection des masques associés au groupe.</param>
        /// <param name="aCalcul">Calcul générique.</param>
        /// <param name="lTypo">Typologie du projet.</param>
        /// <param name="aInd_Vent">Index pour les vitesses de l'ecoulement d'air.</param>
        /// <param name="aCOMETH_Gestion_Auto_PM_Collection"></param>
        /// <exception cref="SimulationException"></exception>
        public void Transfert_Data(NORBEMEX_Groupe aGroupe, COMETH_Masque_Collection aMasque_Collection, COMETH_Event_Raiser aCalcul, RE2020.Core.Typologie.Typologie_Base lTypo, float[] aInd_Vent, COMETH_Gestion_Auto_PM_Collection aCOMETH_Gestion_Auto_PM_Collection)
        {       
            // i_baie_cpt tracks the index of the baie just added. This holds as long as the baie
            // collection starts empty for this group.
            int ibaie = 0;
            int i_baie_cpt = 0;
            IEnumerator<NORBEMEX_Lineaire> ILineaire_iterator = aGroupe.ILineaire_iterator;
            IEnumerator<COMETH_Data_Paroi_Opaque> IParoi_Opaque_iterator = aGroupe.IParoi_Opaque_iterator;
            IEnumerator<NORBEMEX_Apport_Interne> IApport_interne_iterator = aGroupe.IApport_interne_iterator;
            IEnumerator<NORBEMEX_Baie> IBaie_iterator = aGroupe.IBaie_iterator;
            IEnumerator<NORBEMEX_Base_Bouche_Conduit> IBouche_Conduit_iterator = aGroupe.IBouche_Conduit_iterator;
            IEnumerator<NORBEMEX_Permeabilite> IPermeabilite_iterator = aGroupe.IPermeabilite_iterator;
            IEnumerator<NORBEMEX_Entree_Air> IEntree_Air_iterator = aGroupe.IEntree_Air_iterator;
            IEnumerator<NORBEMEX_Grille> IGrille_iterator = aGroupe.IGrille_iterator;
            IEnumerator<NORBEMEX_Emetteur> IEmetteur_chaud_iterator = aGroupe.IEmetteur_chaud_iterator;
            IEnumerator<NORBEMEX_Emetteur> IEmetteur_froid_iterator = aGroupe.IEmetteur_froid_iterator;
            IEnumerator<NORBEMEX_Emetteur_ECS> IEmetteur_ECS_iterator = aGroupe.IEmetteur_ECS_iterator;
            IEnumerator<NORBEMEX_Eclairage> IEclairage_iterator = aGroupe.IEclairage_iterator;
            IEnumerator<NORBEMEX_Protection_Mobile> IProtection_Mobile_iterator = null;
            IEnumerator<NORBEMEX_Aeration> IAeration_iterator = aGroupe.IAeration_Iterator;
            IEnumerator<NORBEMEX_Ventilateur_Local> IVentilateur_Local_iterator = aGroupe.IVentilateur_Local_iterator;
            IEnumerator<NORBEMEX_Brasseur_Air> IBrasseur_Air_iterator = aGroupe.IBrasseur_Air_iterator;

            // A direct-cooling emission object is created only when the group defines one;
            // otherwise m_Em_Raf_Direct stays null and the auxiliary sums skip it.
            if (aGroupe.Em_Raf_Direct != null)
                m_Em_Raf_Direct = ExtensionsManager.AjouteEmissionRafraichissementDirectAuMoteur(aGroupe.Em_Raf_Direct as IData_Emission_Rafraichissement_Direct_Extension);


            while (IBaie_iterator.MoveNext())
            {
                // Each baie gets its own output object, indexed like the baie and registered in
                // the group output before the baie joins the collection.
                var lCurrentBaie = new COMETH_Data_Sortie_Baie();
                var lBaieMetier = new COMETH_Baie(IBaie_iterator.Current, lCurrentBaie);
                lCurrentBaie.Index = lBaieMetier.Index;
                m_Data_Sortie_Groupe.Data_Sortie_Baie_Collection.Add(lCurrentBaie);

                m_Baie_Collection.Add(lBaieMetier);

                //Gestion ouverture
                m_Baie_Collection[m_Baie_Collection.Count - 1].Gestion_Ouverture =
                    new COMETH_Gestion_Ouverture_Baies(IBaie_iterator.Current.IGestion_Ouverture, lTypo,
                        m_Pocc, m_Ind_occ, m_Is_Climatise, aGroupe.IRelance.Theta_iifr, lTypo.IndFroid, m_Indicateurs_Confort_dete);

                IProtection_Mobile_iterator = IBaie_iterator.Current.IProtection_Mobile_iterator;

                //Stockage des différents type de PM associé à la baie
                object PM = null;

                var lTypeGpmSe = E_Type_GPM_SE_V.Toujours_Ferme;
                var lTypeGpmSv = E_Type_GPM_SV.Toujours_Ferme;
                var lTypePm = E_Type_PM.Pas_PM;
                NORBEMEX_Second_Protection_Mobile lSecondPm = null;

                // Scans the baie's mobile protections. A first-level "autre" protection sets the
                // type and the store/volet management; a venetian one forces Store_Venitien and
                // its own management. Either becomes PM, with the last one seen winning. A second
                // protection is kept apart for the manual control.
                if (IProtection_Mobile_iterator != null)
                {
                    ibaie = 0;
                    while (IProtection_Mobile_iterator.MoveNext())
                    {
                        if (IProtection_Mobile_iterator.Current is NORBEMEX_First_Protection_Mobile_Autre)
                        {
                            //Chargement dans l'objet méider
                            m_Baie_Collection[i_baie_cpt].Protection_Mobile_Collection.Add(new COMETH_Protection_Mobile_Autre((NORBEMEX_First_Protection_Mobile_Autre)IProtection_Mobile_iterator.Current, lBaieMetier.Id_Ori));
                            lTypePm = ((NORBEMEX_First_Protection_Mobile_Autre)IProtection_Mobile_iterator.Current).Type_PM;
                            lTypeGpmSe = ((NORBEMEX_First_Protection_Mobile_Autre)IProtection_Mobile_iterator.Current).Type_GPM_SE_V;
                            PM = IProtection_Mobile_iterator.Current;
                        }
                        if (IProtection_Mobile_iterator.Current is NORBEMEX_First_Protection_Mobile_Venitien)
                        {
                            m_Baie_Collection[i_baie_cpt].Protection_Mobile_Collection.Add(new COMETH_Protection_Mobile_Venitien((NORBEMEX_First_Protection_Mobile_Venitien)IProtection_Mobile_iterator.Current, IBaie_iterator.Current.Id_Ori));
                            lTypePm = E_Type_PM.Store_Venitien;
                            lTypeGpmSv = ((NORBEMEX_First_Protection_Mobile_Venitien)IProtection_Mobile_iterator.Current).Type_GPM_SV;
                            PM = IProtection_Mobile_iterator.Current;
                        }
                        if (IProtection_Mobile_iterator.Current is NORBEMEX_Second_Protection_Mobile)
                        {
                            m_Baie_Collection[i_baie_cpt].Protection_Mobile_Collection.Add(new COMETH_Second_Protection_Mobile((NORBEMEX_Second_Protection_Mobile)IProtection_Mobile_iterator.Current));
                            lSecondPm = (NORBEMEX_Second_Protection_Mobile)IProtection_Mobile_iterator.Current;
                        }

                        ibaie++;
                    }//while (IProtection_Mobile_iterator.MoveNext())
                }

                i_baie_cpt++;

                //Ecrit la gestion de protection mobile en fonction des quatre possibilité
                if (lBaieMetier.Protection_Mobile_Collection.Count > 0)
                {
                    lBaieMetier.Gestion_Protection_Mobile = new COMETH_CTRL_Assemblage_Gestion_PM(lTypePm, lTypeGpmSe, lTypeGpmSv, lBaieMetier.PM2, m_Ind_occ_gpm);

                    var gestion_pm = lBaieMetier.Gestion_Protection_Mobile;
                    // A positive Id_Gestion_Auto_PM selects an external automatic control by
                    // index. An empty collection throws; when no index matches, the control stays
                    // unset while Is_Auto is still true.
                    if (IBaie_iterator.Current.Id_Gestion_Auto_PM > 0)
                    {
                        gestion_pm.Is_Auto = true;
                        if (aCOMETH_Gestion_Auto_PM_Collection.Count == 0) throw new SimulationException(String.Format("Une extension de gestion de protection mobile est manquante pour la baie {0}", IBaie_iterator.Current.Name));
                        foreach (var ControlPmAuto in aCOMETH_Gestion_Auto_PM_Collection)
                        {
                            if (ControlPmAuto.Data.Index == IBaie_iterator.Current.Id_Gestion_Auto_PM)
                            {
                                gestion_pm.COMETH_CTRL_Gestion_Auto = ControlPmAuto;
                                break;
                            }
                        }
                    }
                    else
                    {
                        // Without an external control the protection type decides. Pas_PM adds
                        // nothing, and any type not handled below throws.
                        switch (lTypePm)
                        {
                            case E_Type_PM.Pas_PM:
                                // Ne rien faire
                                break;
                            // Volet: an automatic control is added only for Automatique
                            // management. The manual control is always built, with PM cast to the
                            // volet control data.
                            case E_Type_PM.Volet:
                                // Automatique
                                if (lTypeGpmSe == E_Type_GPM_SE_V.Automatique)
                                {
                                    gestion_pm.COMETH_CTRL_Gestion_Auto = new COMETH_CTRL_Gestion_Auto_PM_V((NORBEMEX_CTRL_Gestion_Auto_PM_V)PM, lBaieMetier.Prot_Ext, m_Ind_occ_gpm, IBaie_iterator.Current.Id_Ori);//la fonction de gestion auto des PM est chargée
                                    gestion_pm.Is_Auto = true;
                                }
                                // Manuel
                                if (lSecondPm != null)
                                {
                                    gestion_pm.COMETH_CTRL_Gestion_Manu = new COMETH_CTRL_Gestion_Manu_PM_V((NORBEMEX_CTRL_Gestion_Manu_PM_V)PM,
                                        lBaieMetier.Prot_Ext, m_Ind_occ_gpm,
                                        m_Pocc, m_Pderog,
                                        lBaieMetier.PM2,
                                        lSecondPm.M_Ecl2_Occ,
                                        lSecondPm.Rprot_Occ0
                                        );
                                }
                                else
                                { // cas des portes sans second type PM renseigné.
                                    // Without a second protection, the manual control gets false,
                                    // a one-element zero array and 0 in place of the PM2 flag,
                                    // M_Ecl2_Occ and Rprot_Occ0.
                                    gestion_pm.COMETH_CTRL_Gestion_Manu = new COMETH_CTRL_Gestion_Manu_PM_V((NORBEMEX_CTRL_Gestion_Manu_PM_V)PM,
                                    lBaieMetier.Prot_Ext, m_Ind_occ_gpm,
                                    m_Pocc, m_Pderog,
                                    false,
                                    new double[1],
                                    0d
                                    );
                                }
                                break;
                            case E_Type_PM.Store_Enroulable:
                                // Automatique
                                if (lTypeGpmSe == E_Type_GPM_SE_V.Automatique)
                                {
                                    // Store_Enroulable follows the same pattern as Volet, using
                                    // the store-enroulable control classes.
                                    gestion_pm.COMETH_CTRL_Gestion_Auto = new COMETH_CTRL_Gestion_Auto_PM_SE((NORBEMEX_CTRL_Gestion_Auto_PM_SE)PM, lBaieMetier.Prot_Ext, m_Ind_occ_gpm, IBaie_iterator.Current.Id_Ori);//la fonction de gestion auto des PM est chargée
                                    gestion_pm.Is_Auto = true;
                                }
                                // Manuel
                                if (lSecondPm != null)
                                {
                                    gestion_pm.COMETH_CTRL_Gestion_Manu = new COMETH_CTRL_Gestion_Manu_PM_SE((NORBEMEX_CTRL_Gestion_Manu_PM_SE)PM,
                                        lBaieMetier.Prot_Ext, m_Ind_occ_gpm,
                                        m_Pocc, m_Pderog,
                                        lBaieMetier.PM2,
                                        lSecondPm.M_Ecl2_Occ,
                                        lSecondPm.Rprot_Occ0
                                        );
                                }
                                else
                                { // cas des portes sans second type PM renseigné.
                                    gestion_pm.COMETH_CTRL_Gestion_Manu = new COMETH_CTRL_Gestion_Manu_PM_SE((NORBEMEX_CTRL_Gestion_Manu_PM_SE)PM,
                                    lBaieMetier.Prot_Ext, m_Ind_occ_gpm,
                                    m_Pocc, m_Pderog,
                                    false,
                                    new double[1],
                                    0d
                                    );
                                }
                                break;

                            // Venetian blinds get an automatic control unless their management is
                            // Manuel_Lame_Fixe. The manual control also takes the blind's direct,
                            // diffuse and reflected light transmissions.
                            case E_Type_PM.Store_Venitien:
                                // Pas de contrôle si TypeGpmSv = Manuel_Lame_Fixe
                                if (lTypeGpmSv != E_Type_GPM_SV.Manuel_Lame_Fixe)
                                {
                                    gestion_pm.Is_Auto = true;
                                    // Automatique seulement si TypeGpmSv != Manuel_Lame_Fixe
                                    gestion_pm.COMETH_CTRL_Gestion_Auto = new COMETH_CTRL_Gestion_Auto_PM_SV((NORBEMEX_CTRL_Gestion_Auto_PM_SV)PM, lBaieMetier.Prot_Ext, m_Ind_occ_gpm, IBaie_iterator.Current.Id_Ori);//la fonction de gestion auto des PM est chargée
                                }
                                //Manuel
                                if (lSecondPm != null)
                                {
                                    gestion_pm.COMETH_CTRL_Gestion_Manu = new COMETH_CTRL_Gestion_Manu_PM_SV((NORBEMEX_CTRL_Gestion_Manu_PM_SV)PM,
                                    lBaieMetier.Prot_Ext, ((NORBEMEX_First_Protection_Mobile_Venitien)PM).Tl_Dir, ((NORBEMEX_First_Protection_Mobile_Venitien)PM).Tl_Dif, ((NORBEMEX_First_Protection_Mobile_Venitien)PM).Tl_Ref, m_Ind_occ_gpm,
                                    m_Pocc, m_Pderog, IBaie_iterator.Current.Id_Ori,
                                    lBaieMetier.PM2,
                                    lSecondPm.M_Ecl2_Occ,
                                    lSecondPm.Rprot_Occ0
                                    );
                                }
                                else
                                { // cas des portes sans second type PM renseigné.
                                    gestion_pm.COMETH_CTRL_Gestion_Manu = new COMETH_CTRL_Gestion_Manu_PM_SV((NORBEMEX_CTRL_Gestion_Manu_PM_SV)PM,
                                    lBaieMetier.Prot_Ext, ((NORBEMEX_First_Protection_Mobile_Venitien)PM).Tl_Dir, ((NORBEMEX_First_Protection_Mobile_Venitien)PM).Tl_Dif, ((NORBEMEX_First_Protection_Mobile_Venitien)PM).Tl_Ref, m_Ind_occ_gpm,
                                    m_Pocc, m_Pderog, IBaie_iterator.Current.Id_Ori,
                                    false,
                                    new double[1],
                                    0d
                                    );
                                }
                                break;
                            default:
                                throw new SimulationException("Cas gestion PM non prévu");
                        }// switch (lTypePm)
                    }//else (id_gpm = 0)
                }
            }//while (IBaie_iterator.MoveNext())
            // Httf is set once, after every baie has been added.
            m_Baie_Collection.Httf = aGroupe.Httf;
            // Each opaque wall gets its own output object, indexed like the wall and registered in
            // the group output.
            while (IParoi_Opaque_iterator.MoveNext())
            {
                COMETH_Data_Sortie_Paroi_Opaque lCurrentData_Sortie_Paroi_Opaque = new COMETH_Data_Sortie_Paroi_Opaque();
                COMETH_Paroi_Opaque lCurrentParoi_Opaque = new COMETH_Paroi_Opaque(IParoi_Opaque_iterator.Current, lCurrentData_Sortie_Paroi_Opaque);
                lCurrentData_Sortie_Paroi_Opaque.Index = lCurrentParoi_Opaque.Index;
                m_Data_Sortie_Groupe.Data_Sortie_Paroi_Opaque_Collection.Add(lCurrentData_Sortie_Paroi_Opaque);
                m_Paroi_Opaque_Collection.Add(lCurrentParoi_Opaque);
            }
            while (ILineaire_iterator.MoveNext())
            {
                m_Lineaire_Collection.Add(new COMETH_Lineaire(ILineaire_iterator.Current));
            }
            // Lighting zones are built against the baie collection, so this loop must come after
            // the baies.
            while (IEclairage_iterator.MoveNext())
            {
                var lCurrentSortieEcl = new COMETH_Data_Sortie_Eclairage();
                var lCurrentEcl = new COMETH_Eclairage(IEclairage_iterator.Current, lCurrentSortieEcl, m_Baie_Collection);
                lCurrentSortieEcl.Index = lCurrentEcl.Index;
                m_Data_Sortie_Groupe.Data_Sortie_Eclairage_Collection.Add(lCurrentSortieEcl);

                m_Eclairage_Collection.Add(new COMETH_Eclairage(IEclairage_iterator.Current, lCurrentSortieEcl, m_Baie_Collection));
            }
            // Each internal gain is added and then given the typology and the group's RatGr.
            while (IApport_interne_iterator.MoveNext())
            {
                COMETH_Apport_Interne lApp_Int = new COMETH_Apport_Interne(IApport_interne_iterator.Current);
                m_Apport_Interne_Collection.Add(lApp_Int);
                lApp_Int.Transfert_Data(lTypo, aGroupe.RatGr);
            }
            //Ajout du flux interne des éclairages de post traitement.
            foreach (var lEcl in m_Eclairage_Collection)
            {
                // Lighting zones are also added as internal heat sources, after the declared
                // internal gains.
                m_Apport_Interne_Collection.Add(lEcl);
            }
            m_Inertie = new COMETH_Inertie(aGroupe.IInertie);
            // Only fixed and self-regulating air inlets are recognised; other inlet types are
            // skipped.
            while (IEntree_Air_iterator.MoveNext())
            {
                if (IEntree_Air_iterator.Current is NORBEMEX_Entree_Air_Fixe)
                {
                    m_Transparence_Enveloppe_Collection.Add(new COMETH_Entree_Air_Fixe((NORBEMEX_Entree_Air_Fixe)IEntree_Air_iterator.Current));
                }
                else if (IEntree_Air_iterator.Current is NORBEMEX_Entree_Air_AutoReglable)
                {
                    m_Transparence_Enveloppe_Collection.Add(new COMETH_Entree_Air_AutoReglable((NORBEMEX_Entree_Air_AutoReglable)IEntree_Air_iterator.Current));
                }
            }
            while (IGrille_iterator.MoveNext())
            {
                // Grilles get an output object; inlets and permeabilities do not.
                COMETH_Data_Sortie_Grille lCurrentData_Sortie_Grille = new COMETH_Data_Sortie_Grille();
                m_Data_Sortie_Groupe.Data_Sortie_Grille_Collection.Add(lCurrentData_Sortie_Grille);
                m_Transparence_Enveloppe_Collection.Add(new COMETH_Grille(IGrille_iterator.Current, lCurrentData_Sortie_Grille));
            }
            while (IPermeabilite_iterator.MoveNext())
            {
                m_Transparence_Enveloppe_Collection.Add(new COMETH_Permeabilite(IPermeabilite_iterator.Current));
            }
            // The relance object receives the hourly setpoint indicators and the air-conditioned
            // flag right after creation.
            m_Relance = new COMETH_Relance(aGroupe.IRelance);
            m_Relance.Set_Indicateur_Consigne(m_IndChaud, m_IndFroid, m_Is_Climatise);
            double lsomme_rat_em = 0d;
            int nb_emetteur_ch = 0;
            // Heating emitter shares: after each new emitter, every Rat_eff is recomputed as
            // Rat_em over the running sum, then A_eff as Agr times that share. With Rat_em 0.6 and
            // 0.4 and Agr 100, the final values are 0.6/60 and 0.4/40.
            while (IEmetteur_chaud_iterator.MoveNext())
            {
                nb_emetteur_ch++;
                m_Emetteur_chaud_Collection.Add(new COMETH_Emetteur_Chaud(IEmetteur_chaud_iterator.Current, aGroupe));
                lsomme_rat_em += IEmetteur_chaud_iterator.Current.Rat_em;
                foreach (var lEmetteur_Chaud in m_Emetteur_chaud_Collection)
                {
                    lEmetteur_Chaud.Rat_eff = lEmetteur_Chaud.Rat_em / lsomme_rat_em;
                    lEmetteur_Chaud.A_eff = m_Agr * lEmetteur_Chaud.Rat_eff;
                }
            }
            // With more than one emitter, a rounded sum above 1 throws (0.6 + 0.5 rounds to 1.1).
            // A single emitter is not checked. The collection's Calcul_Rat_eff then runs on the
            // loaded emitters.
            if (nb_emetteur_ch > 1 && Math.Round(lsomme_rat_em, 3) > 1)
                throw new SimulationException("La somme des ratios de répartition des besoins de chauffage définis au niveau des émetteurs (Rat,ch,em) doit être inférieure ou égale à 1 pour le groupe " + Index);
            m_Emetteur_chaud_Collection.Calcul_Rat_eff();
            lsomme_rat_em = 0d;
            int nb_emetteur_fr = 0;
            // Cooling emitters get the same share computation and check, with the running sum
            // reset first.
            while (IEmetteur_froid_iterator.MoveNext())
            {
                nb_emetteur_fr++;
                m_Emetteur_froid_Collection.Add(new COMETH_Emetteur_Froid(IEmetteur_froid_iterator.Current, aGroupe));
                lsomme_rat_em += IEmetteur_froid_iterator.Current.Rat_em;
                foreach (var lEmetteur_Froid in m_Emetteur_froid_Collection)
                {
                    lEmetteur_Froid.Rat_eff = lEmetteur_Froid.Rat_em / lsomme_rat_em;
                    lEmetteur_Froid.A_eff = m_Agr * lEmetteur_Froid.Rat_eff;
                }
            }
            if (nb_emetteur_fr > 1 && Math.Round(lsomme_rat_em, 3) > 1)
                throw new SimulationException("La somme des ratios de répartition des besoins de refroidissement définis au niveau des émetteurs (Rat,fr,em) doit être inférieure ou égale à 1 pour le groupe " + Index);
            m_Emetteur_froid_Collection.Calcul_Rat_eff();

            // Each local fan gets an output object. The fan receives this group and writes into
            // that object.
            while (IVentilateur_Local_iterator.MoveNext())
            {
                COMETH_Data_Sortie_Ventilateur_Local l_data_sortie_vent = null;
                l_data_sortie_vent = new COMETH_Data_Sortie_Ventilateur_Local();

                m_Data_Sortie_Groupe.Data_Sortie_Ventilateur_Local_Collection.Add(l_data_sortie_vent);
                var ventLoc = new COMETH_Ventilateur_Local(IVentilateur_Local_iterator.Current, this, l_data_sortie_vent);
                l_data_sortie_vent.Index = ventLoc.Index;
                m_Ventilateur_local_Collection.Add(new COMETH_Ventilateur_Local(IVentilateur_Local_iterator.Current, this, l_data_sortie_vent));
            }

            // The moisture balance is created from this group once fans and emitters are loaded.
            m_Bilan_Hydrique = new COMETH_Bilan_Hydrique(this);
            while (IBouche_Conduit_iterator.MoveNext())
            {
                // Extract bouches with Index_Aeration 0 are mechanical: the DAV variant, which
                // reaches the crossing, when connected to an air handling unit, and the plain one
                // otherwise. Both go into the specific and the base lists. A non-zero index makes
                // an aeration bouche, kept only in the specific list.
                if (IBouche_Conduit_iterator.Current is NORBEMEX_Bouche_Conduit_Repris)
                {
                    if (((NORBEMEX_Bouche_Conduit_Repris)IBouche_Conduit_iterator.Current).Index_Aeration == 0)
                    {
                        if (((NORBEMEX_Bouche_Conduit_Repris)IBouche_Conduit_iterator.Current).Is_CTA_Connected)
                        {
                            var semo = new COMETH_Ventil_Specifique_Repris_DAV((NORBEMEX_Bouche_Conduit_Repris)IBouche_Conduit_iterator.Current);
                            semo.Index_Groupe = gh;
                            semo.Ivent = aInd_Vent;
                            semo.Croisement_Emetteur = m_Croisement_Emetteur_Rc;
                            m_Ventil_Specifique_Repris_Collection.Add(semo);
                            m_Ventil_Base_Repris_Groupe.Add(semo);
                        }
                        else
                        {
                            var semo = new COMETH_Ventil_Specifique_Repris((NORBEMEX_Bouche_Conduit_Repris)IBouche_Conduit_iterator.Current);
                            semo.Index_Groupe = gh;
                            semo.Ivent = aInd_Vent;
                            m_Ventil_Specifique_Repris_Collection.Add(semo);
                            m_Ventil_Base_Repris_Groupe.Add(semo);

                        }
                    }
                    else
                    {
                        var semo = new COMETH_Ventil_Specifique_Repris_Aeration((NORBEMEX_Bouche_Conduit_Repris)IBouche_Conduit_iterator.Current);
                        semo.Index_Groupe = gh;
                        semo.Ivent = aInd_Vent;
                        m_Ventil_Specifique_Repris_Collection.Add(semo);
                    }
                }
                else
                {// NORBEMEX_Bouche_Conduit_Soufflage
                    // Any bouche that is not a repris is cast to the soufflage type. Supply
                    // bouches follow the same split and also receive this group as parent.
                    if (((NORBEMEX_Bouche_Conduit_Soufflage)IBouche_Conduit_iterator.Current).Index_Aeration == 0)
                    {
                        if (((NORBEMEX_Bouche_Conduit_Soufflage)IBouche_Conduit_iterator.Current).Is_CTA_Connected)
                        {
                            var semo = new COMETH_Ventil_Specifique_Souffle_DAV((NORBEMEX_Bouche_Conduit_Soufflage)IBouche_Conduit_iterator.Current);
                            semo.ParentGroupe = this;
                            semo.ParentGroupe = this;
                            semo.Index_Groupe = gh;
                            semo.Ivent = aInd_Vent;
                            semo.Croisement_Emetteur = m_Croisement_Emetteur_Rc;
                            m_Ventil_Specifique_Souffle_Collection.Add(semo);
                            m_Ventil_Base_Souffle_Groupe.Add(semo);
                        }
                        else
                        {
                            var semo = new COMETH_Ventil_Specifique_Souffle((NORBEMEX_Bouche_Conduit_Soufflage)IBouche_Conduit_iterator.Current);
                            semo.ParentGroupe = this;
                            semo.Index_Groupe = gh;
                            semo.Ivent = aInd_Vent;
                            m_Ventil_Specifique_Souffle_Collection.Add(semo);
                            m_Ventil_Base_Souffle_Groupe.Add(semo);
                        }
                    }
                    else
                    {
                        var semo = new COMETH_Ventil_Specifique_Souffle_Aeration((NORBEMEX_Bouche_Conduit_Soufflage)IBouche_Conduit_iterator.Current);
                        semo.Index_Groupe = gh;
                        semo.Ivent = aInd_Vent;
                        m_Ventil_Specifique_Souffle_Collection.Add(semo);
                    }
                }
            }
            // Each aeration is linked to the first extract and the first supply aeration bouche
            // whose Index_Aeration equals its index. When none matches, the link stays unset.
            while (IAeration_iterator.MoveNext())
            {
                var lAeration_Loc = new COMETH_Aeration(IAeration_iterator.Current);
                foreach (var item in m_Ventil_Specifique_Repris_Collection)
                {
                    if (item is COMETH_Ventil_Specifique_Repris_Aeration)
                    {
                        if (lAeration_Loc.Index == ((COMETH_Ventil_Specifique_Repris_Aeration)item).Index_Aeration)
                        {
                            lAeration_Loc.Ventil_Specifique_Repris = (COMETH_Ventil_Specifique_Repris_Aeration)item;
                            break;
                        }
                    }

                }
                foreach (var item in m_Ventil_Specifique_Souffle_Collection)
                {
                    if (item is COMETH_Ventil_Specifique_Souffle_Aeration)
                    {
                        if (lAeration_Loc.Index == ((COMETH_Ventil_Specifique_Souffle_Aeration)item).Index_Aeration)
                        {
                            lAeration_Loc.Ventil_Specifique_Souffle = (COMETH_Ventil_Specifique_Souffle_Aeration)item;
                            break;
                        }
                    }
                }
                m_Aeration_Collection.Add(lAeration_Loc);
            }
            while (IBrasseur_Air_iterator.MoveNext())
            {
                COMETH_Data_Sortie_Brasseur_Air l_data_sortie_brasseur = null;
                l_data_sortie_brasseur = new COMETH_Data_Sortie_Brasseur_Air();
                COMETH_Brasseur_Air lBaMetier = new COMETH_Brasseur_Air(IBrasseur_Air_iterator.Current, m_V, l_data_sortie_brasseur, this);
                m_Brasseur_Air_Collection.Add(lBaMetier);
                m_Data_Sortie_Groupe.Data_Sortie_Brasseur_Air_Collection.Add(l_data_sortie_brasseur);
            }
            // Non-hall groups get 3 air-exchange slots beyond their bouches (2 supply bouches give
            // 5 supply slots), unless Init_Echange_Air_Capacity created them earlier. Hall
            // collections are not built here, yet Bilan_Echange_Air and the hourly output read
            // them.
            if (!m_Is_Hall)
            {
                if (m_Echange_Air_Souffle == null)
                {
                    m_Echange_Air_Souffle = new COMETH_Echange_Air_Collection(3 + m_Ventil_Specifique_Souffle_Collection.Count);
                    for (int i = 0; i < (3 + m_Ventil_Specifique_Souffle_Collection.Count); i++)
                    { m_Echange_Air_Souffle[i] = new COMETH_Echange_Air(); }
                }
                if (m_Echange_Air_Repris == null)
                {
                    m_Echange_Air_Repris = new COMETH_Echange_Air_Collection(3 + m_Ventil_Specifique_Repris_Collection.Count);
                    for (int i = 0; i < (3 + m_Ventil_Specifique_Repris_Collection.Count); i++)
                    { m_Echange_Air_Repris[i] = new COMETH_Echange_Air(); }
                }
            }

            // The window opening calculator is built from the group and the finished baie
            // collection.
            m_Ouverture_Baies = new COMETH_Ouverture_Baies(aGroupe, m_Baie_Collection);

            //Récupération des données de consignes et ind occ pour calcul confort potentiel
            int jeTempsMax = this.Cadenceur.Duree_Simul.Valeur;
            for (int i = 0; i < jeTempsMax; i++)
            {
                m_Indicateurs_Confort.ind_occ[i] = (m_Ind_occ[i] > 0) ? 1 : 0;
                m_Indicateurs_Confort.temp_cons_ch[i] = m_Temp_Cons_Ch[i];
                m_Indicateurs_Confort.temp_cons_fr[i] = m_Temp_Cons_Fr[i];
            }

            // The season object receives the group data first, then its 0/1 occupation series.
            m_Saison_Groupe.Copy(aGroupe.ISaison, aGroupe.Agr, gh, m_Is_Climatise);
            m_Pertes_Recuperable.Copy(gh);

            for (int i = 0; i < jeTempsMax; i++)
            {
                m_Saison_Groupe.Ind_Occ[i] = (m_Ind_occ[i] > 0) ? 1 : 0;
            }

            m_Emetteur_ECS_Collection = new COMETH_Emetteur_ECS_Collection();

            while (IEmetteur_ECS_iterator.MoveNext())
            {
                m_Emetteur_ECS_Collection.Add(new COMETH_Emetteur_ECS(IEmetteur_ECS_iterator.Current, this));
            }
            // Lighting is recomputed on the calculation's lighting event through Calcul_EclEvent.
            aCalcul.Calcul_EclEvent += Calcul_EclEvent;

            //Calcul des surfaces déperditives
            Calcul_Surfaces_Groupe();
        }

        /// <summary>
        /// Marks the group as a virtual hall and gives it the virtual moisture balance;
        /// COMETH_Groupe_Initialize then skips the season transfer.
        /// </summary>
        public void Transfert_Data_Hall_Virtuel(COMETH_Event_Raiser aCalcul)
        {
            m_Is_Hall = true;
            m_Is_Hall_Virtuel = true;
            m_Bilan_Hydrique = new COMETH_Bilan_Hydrique_Virtuel(this);

        }

        /// <summary>
        /// Calcul de l'éclairage par groupe.
        /// </summary>
        /// <param name="sender"></param>
        private void Calcul_EclEvent(object sender)
        {
            if (m_Baie_Collection != null)
            {
                aAeclNat2 = 0;
                aAeclNat01 = 0;

                // Recomputes the baies' light flux, then sums Ratio_ecl_nat × Rat_local separately
                // for classic volumes and for all other volume types.
                m_Baie_Collection.Calcul_flux_lumineux_RE2020();

                foreach (var lEcl in m_Eclairage_Collection)
                {
                    if (lEcl.Type_volume == E_Type_volume.VolumeClassic) /* Zones traditionnelles */
                        aAeclNat2 += lEcl.Ratio_ecl_nat * lEcl.Rat_local;
                    else
                        aAeclNat01 += lEcl.Ratio_ecl_nat * lEcl.Rat_local;
                }

                // Each family's Einat is its feature value divided by the group's naturally lit
                // area. Ratio 0.4 with Agr 100 gives an area of 40, and F_vn 20 then gives an
                // Einat of 0.5. A zero area leaves the earlier value.
                var features = new COMETH_Eclairage(m_Baie_Collection.m_Total_Flt);
                aAeclNat2_gr = aAeclNat2 * m_Agr;
                aAeclNat01_gr = aAeclNat01 * m_Agr;
                if (aAeclNat2_gr != 0)
                    aEinatVN_grp = 1 / aAeclNat2_gr * features.F_vn;
                if (aAeclNat01_gr != 0)
                {
                    aEinatGV_grp = 1 / aAeclNat01_gr * features.F_gv;
                    aEinatGVU_grp = 1 / aAeclNat01_gr * features.F_gvu;
                }
                // The two non-classic families are summed before being sent with the classic one
                // to each lighting zone.
                aEinat_GV_GVU = aEinatGV_grp + aEinatGVU_grp;

                //Envoi des einat à chaque usage d'éclairage pour posttraitement
                if (m_Eclairage_Collection != null)
                {
                    foreach (var lEcl in m_Eclairage_Collection)
                    {
                        lEcl.CalculEinat(aAeclNat2, aAeclNat01, aEinatVN_grp, aEinat_GV_GVU);
                    }
                }
            }
        }

        public void Init_Echange_Air_Capacity(int aCapacitySouffle, int aCapacityRepris)
        {
            // Creates both air-exchange collections with the given sizes and fills every slot.
            // Called before Transfert_Data, these sizes win, because Transfert_Data only fills
            // null collections.
            m_Echange_Air_Souffle = new COMETH_Echange_Air_Collection(aCapacitySouffle);
            for (int i = 0; i < aCapacitySouffle; i++)
            { m_Echange_Air_Souffle[i] = new COMETH_Echange_Air(); }
            m_Echange_Air_Repris = new COMETH_Echange_Air_Collection(aCapacityRepris);
            for (int i = 0; i < aCapacityRepris; i++)
            { m_Echange_Air_Repris[i] = new COMETH_Echange_Air(); }
        }

        public void Calcul_Surfaces_Groupe()
        {
            // Order matters: the plancher-bas total reuses the vertical and horizontal baie areas
            // stored by the first call.
            Calcul_Surface_Parois_Dep_Groupe();
            Calcul_Surface_Parois_Dep_Plancher_Bas_Groupe();
            Calcul_Surface_Baies_Sud_Groupe();
        }

        /// <summary>
        /// Calcul de surface déperditive par groupe.
        /// </summary>
        /// <returns>Surface déperditive en m².</returns>
        public double Calcul_Surface_Parois_Dep_Groupe()
        {
            // The loss area is vertical baies plus horizontal baies plus opaque walls. Baies with
            // Beta above 90 fall in neither baie category.
            m_O_Abaies_vert_gr = Calcul_Total_Surface_Baies_Vertical();
            m_O_Abaies_horiz_gr = Calcul_Total_Surface_Baies_Horizontal();
            m_O_AT_gr = m_O_Abaies_vert_gr + m_O_Abaies_horiz_gr + m_Paroi_Opaque_Collection.Calcul_Total_Surface_Parois();
            return m_O_AT_gr;
        }

        /// <summary>
        /// Surface déperditive avec unité en m².
        /// </summary>
        /// <returns>Surface déperditive en m².</returns>
        public double Calcul_Surface_Parois_Dep_Plancher_Bas_Groupe()
        {
            // Same total, but the opaque part is the horizontal plus vertical wall totals. It
            // needs m_O_Abaies_*_gr from Calcul_Surface_Parois_Dep_Groupe.
            m_O_Aparoi_horiz_gr = m_Paroi_Opaque_Collection.Calcul_Total_Surface_Parois_Horizontal();
            m_O_Aparoi_vert_gr = m_Paroi_Opaque_Collection.Calcul_Total_Surface_Parois_Vertical();
            m_O_AT_Perm_gr = m_O_Abaies_vert_gr + m_O_Abaies_horiz_gr + m_O_Aparoi_vert_gr + m_O_Aparoi_horiz_gr;
            return m_O_AT_Perm_gr;
        }



        /// <summary>
        /// Surface des baies sud du groupe en m².
        /// </summary>
        /// <returns>Surface baies sud en m².</returns>
        public double Calcul_Surface_Baies_Sud_Groupe()
        {
            var lSommeSurfacesBaiesSud = 0d;
            var lSommeSurfacesBaies = 0d;
            foreach (COMETH_Baie lBaie in m_Baie_Collection)
            {
                // Alpha is wrapped into [0,360), so -30 gives 330 and 400 gives 40. Angles within
                // 45 degrees of 0 (<=45 or >=315) count as south.
                var lCurrentAlpha = EnvironnementProcheDuProjet.Alpha[lBaie.Id_Ori] < 0 ? (EnvironnementProcheDuProjet.Alpha[lBaie.Id_Ori] % 360 + 360) % 360 : EnvironnementProcheDuProjet.Alpha[lBaie.Id_Ori] % 360;
                if (lCurrentAlpha <= 45 || lCurrentAlpha >= 315)// Sud
                {
                    lSommeSurfacesBaiesSud += lBaie.Ab;
                }
                lSommeSurfacesBaies += lBaie.Ab;
            }
            // The south share is taken over all baies and applied to the vertical-plus-horizontal
            // total: 4 m² south out of 10 m² vertical gives 0.4 × 10 = 4 m². With no baie area the
            // share is 0 and there is no division.
            var lRatioSud = lSommeSurfacesBaies != 0 ? lSommeSurfacesBaiesSud / lSommeSurfacesBaies : 0d;

            m_O_Abaies_sud_gr = lRatioSud * Calcul_Total_Surface_Baies_Vitree();

            return m_O_Abaies_sud_gr;
        }

        /// <summary>
        /// Surface des baies du groupe en m².
        /// </summary>
        /// <returns>Surface des baies du groupe en m².</returns>
        public double Calcul_Total_Surface_Baies_Vitree()
        {
            return Calcul_Total_Surface_Baies_Horizontal() + Calcul_Total_Surface_Baies_Vertical();
        }

        /// <summary>
        /// Surface des baies vitrées verticales du groupe en m².
        /// </summary>
        /// <returns>Surface des baies vitrées verticales du groupe.</returns>
        private double Calcul_Total_Surface_Baies_Vertical()
        {
            double lTotalSurface = 0;
            foreach (COMETH_Baie aBaie in m_Baie_Collection)
            {
                // Vertical means Beta from 60 to 90 inclusive. Horizontal, in the next method,
                // means Beta below 60.
                if ((60 <= EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori]) && (EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] <= 90))
                {
                    lTotalSurface += aBaie.Ab;
                }
            }

            return lTotalSurface;
        }

        /// <summary>
        /// Surface des baies vitrées du groupes à l'horizontal en m².
        /// </summary>
        /// <returns>Surface des baies vitrées du groupes à l'horizontal.</returns>
        private double Calcul_Total_Surface_Baies_Horizontal()
        {
            double lTotalSurface = 0;
            foreach (COMETH_Baie aBaie in m_Baie_Collection)
            {
                if (EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] < 60)
                {
                    lTotalSurface += aBaie.Ab;
                }
            }
            return lTotalSurface;
        }

        /// <summary>
        /// Surface des paroies déperditives verticales des baies du groupe en m²
        /// </summary>
        /// <returns>Surface des paroies déperditives verticales des baies du groupe en m²</returns>
        public double Calcul_Surface_Parois_Dep_Vert_Groupe()
        {
            // Sums stored values, so it is valid only after the surface calculations have run.
            return m_O_Abaies_vert_gr + m_O_Aparoi_vert_gr;
        }
        /// <summary>
        /// Surface des paroies déperditives horizontales des baies du groupe en m²
        /// </summary>
        /// <returns>Surface des paroies déperditives horizontales des baies du groupe en m²</returns>
        public double Calcul_Surface_Parois_Dep_Horiz_Plancher_Bas_Groupe()
        {
            return m_O_Abaies_horiz_gr + m_O_Aparoi_horiz_gr;
        }

        public void Receive_Qreq_Ch(
            Dictionary<int, double> aQreq_Ch)
        {
            // Adds this group's entry, keyed by gh; a missing key throws KeyNotFoundException. The
            // total is reset only in Init_Conso.
            m_Q_reqgr_ch += aQreq_Ch[gh];
        }

        public void Receive_Qrep(double aQrep_Ch, double aQrep_Fr)
        {
            // A positive report quantity sets the flag that the next hourly calculation passes to
            // every supply bouche.
            m_Is_Gen_report_Ch_h_1 = aQrep_Ch > 0 ? true : false;
            m_Is_Gen_report_Fr_h_1 = aQrep_Fr > 0 ? true : false;
        }

        public void Receive_Qreq_Fr(
             Dictionary<int, double> aQreq_Fr)
        {
            m_Q_reqgr_fr += aQreq_Fr[gh];
        }

        public void Receive_Cef(Dictionary<int, COMETH_Matrice_Consommation> aQCef)
        {
            // Adds this group's consumption matrix into m_Q_Cef_gr, which OnNewHour_Init clears.
            aQCef[gh].AddTo(m_Q_Cef_gr);
        }

        public void Receive_Qprelec(
            Dictionary<int, double> aQprelec)
        {
            // Hourly accumulator, cleared in OnNewHour_Init and output by
            // Bilan_Energies_Consommees.
            m_O_Qprelec += aQprelec[gh];
        }

        public void Receive_Q_cef_aux_dp(
            Dictionary<int, double> aConso)
        {
            m_O_Cef_aux_dp += aConso[gh];
        }

        void Groupe_Virtuel_init_pas_en_cours(object sender, EventArgs e)
        {
            // Virtual halls only roll humidity forward each hour.
            m_Wi_prev = m_Wi_fin;
        }

        /// <summary>
        /// Initialisation horaire.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnNewHour_Init(object sender, EventArgs e)
        {
            // Hourly accumulators are cleared before the hour's Receive_ calls fill them.
            m_O_Cef_aux_dp = 0d;
            m_O_Cef_aux_ds = 0d;
            m_O_Qprelec = 0d;
            m_Q_Cef_gr.Clear();
            m_Wi_prev = m_Wi_fin;
            // Interior density from last hour's air temperature is 350.4/(273+T), about 1.196 at
            // 20 °C. It must be set before Transmet_Donnees_Du_Groupe, which passes it on.
            m_Rho_Int = (350.4 / (273 + m_Croisement_Emetteur_Rc.Rc.Temp_air));
            // The start-of-hour state is broadcast, then the mode's pre-crossing step runs. Next,
            // ventilation inputs are set and NewHour is raised, and finally aeration flows are
            // computed for Bilan_Echange_Air.
            Transmet_Donnees_Du_Groupe();
            Mode_Calcul_En_Cours_Relance();
            Calcul_Ventilation_Mecanique();
            Calcul_Aeration_Fenetres();
        }

        /// <summary>
        /// Initialisation des saisons au pas jour.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Groupe_init_jour_en_cours(object sender, EventArgs e)
        {
            // The season algorithm first gets the current effective heating authorisation. Its run
            // may fire the result handlers that overwrite m_Aut_Ch_Eff/m_Aut_Fr_Eff, and
            // Transmet_Saison then spreads the new state.
            m_Saison_Groupe.Aut_Ch_Eff = Aut_Ch_Eff;
            m_Saison_Groupe.Run();
            Transmet_Saison();
        }

        private void Calcul_Ventilation_Mecanique()
        {
            //Début d'heure
            foreach (var lElt in m_Ventil_Specifique_Repris_Collection)
            {
                // Start-of-hour inputs come from the crossing's previous result and m_Wi_fin.
                // Extract and supply bouches get the same values before subscribers are notified.
                lElt.Temp_Int = m_Croisement_Emetteur_Rc.Rc.Temp_air;
                lElt.Rho_Int = m_Rho_Int;
                lElt.W_Int = m_Wi_fin;
                lElt.Aut_Ch_Int = m_Aut_Ch_Eff;
                lElt.Aut_Fr_Int = m_Aut_Fr_Eff;
                lElt.Aut_Fr_Int_pro = m_Aut_Fr_Pro;
                lElt.Irelance = m_Relance.Irelance;
            }

            foreach (var lElt in m_Ventil_Specifique_Souffle_Collection)
            {
                lElt.Temp_Int = m_Croisement_Emetteur_Rc.Rc.Temp_air;
                lElt.Rho_Int = m_Rho_Int;
                lElt.W_Int = m_Wi_fin;
                lElt.Irelance = m_Relance.Irelance;
                lElt.Aut_Ch_Int = m_Aut_Ch_Eff;
                lElt.Aut_Fr_Int = m_Aut_Fr_Eff;
                lElt.Aut_Fr_Int_pro = m_Aut_Fr_Pro;
            }
            NewHour_Zone_Ventil_Meca(new EventArgs());
        }

        private void Calcul_Aeration_Fenetres()
        {
            // Each aeration runs with last hour's air temperature, humidity and density. This
            // relies on each aeration having a linked soufflage bouche, whose flow Qm is summed.
            m_Qm_Aeration = 0;
            foreach (var lItem in Aeration_Collection)
            {
                lItem.Run(Croisement_Emetteur_Rc.Rc.Temp_air, Wi_fin, Rho_Int);
                m_Qm_Aeration += lItem.Ventil_Specifique_Souffle.Qm;
            }
        }

        internal void Calcul_Horaire_Groupe(object aSender)
        {
            // Any SimulationException is rethrown unchanged, except the aberrant-Theta_star
            // message. That one is replaced by a group-level message pointing at group size,
            // envelope and inertia inputs.
            try
            {
                Calcul_Groupe();
            }
            catch (SimulationException ex)
            {
                if (ex.Message == "Erreur dans le jeu de données d'entrée: \nTheta_star aberrant\n")
                    throw new SimulationException("Groupe " + Index + ": le paramètrage actuel conduit à des températures intérieures aberrantes. Vérifier la pertinence du découpage en groupe adopté (pas de groupes de tailles trop petite), la saisie des paramètres des composants d'enveloppe du groupe et la saisie des constantes d'inertie.");
                throw;
            }
        }

        private void Calcul_Brasseur_Air()
        {
            // Each fan runs with m_Temp_air, which still holds the previous hour because
            // Calcul_Groupe_Reel updates it only after this call.
            foreach (var lBaMetier in m_Brasseur_Air_Collection)
            {
                lBaMetier.Run(m_Temp_air, m_Croisement_Emetteur_Rc.Rc.Temp_rm, m_Temp_Cons_Fr[this.Cadenceur.T_Simul.Valeur], m_Indicateurs_Confort_dete.Delta_Theta_Conf_Adap);
            }

            // The Rat_Us values per usage are validated and the hour-dependent correction is
            // computed from the fans' Rat_surf and Dtheta_op.
            double heure = this.Cadenceur.Heure_Legal.Valeur;
            double dtheta_tot_BA = 0;
            double rat_us_nuit = 0;
            double rat_us_jour = 0;
            double rat_us_jouretnuit = 0;
            double rat_surf_nuit = 0;
            double rat_surf_jour = 0;
            double rat_surf_jouretnuit = 0;
            double rat_us = 0;
            double nb_nuit = 0;
            double nb_jour = 0;
            double nb_jouretnuit = 0;

            // Validation per usage (night, day, day-and-night): the first non-zero Rat_Us becomes
            // the reference, a different later value throws, and a zero Rat_Us throws.
            foreach (var point_cons in m_Brasseur_Air_Collection)
            {
                if (point_cons.Us == E_Jour_Nuit.Nuit)
                {
                    nb_nuit += 1;
                    rat_surf_nuit += point_cons.Rat_surf;
                    if (point_cons.Rat_Us != 0)
                    {
                        if (point_cons.Rat_Us != rat_us_nuit && rat_us_nuit != 0)
                        {
                            throw new Exception(string.Format("Deux brasseurs usage nuit ne peuvent avoir des valeurs différentes de Rat_Us : {0} et {1}", point_cons.Rat_Us, rat_us_nuit));
                        }
                        else
                        {
                            rat_us_nuit = point_cons.Rat_Us;
                        }
                    }
                    else
                    {
                        throw new Exception("Pas de surface de type nuit pour cette typologie de bâtiment.");
                    }
                }
                if (point_cons.Us == E_Jour_Nuit.Jour)
                {
                    nb_jour += 1;
                    rat_surf_jour += point_cons.Rat_surf;
                    if (point_cons.Rat_Us != 0)
                    {
                        if (point_cons.Rat_Us != rat_us_jour && rat_us_jour != 0)
                        {
                            throw new Exception(string.Format("Deux brasseurs usage jour ne peuvent avoir des valeurs différentes de Rat_Us : {0} et {1}", point_cons.Rat_Us, rat_us_jour));
                        }
                        else
                        {
                            rat_us_jour = point_cons.Rat_Us;
                        }
                    }
                    else
                    {
                        throw new Exception("Un brasseur ne peut avoir un Rat_Us nul !");
                    }
                }
                if (point_cons.Us == E_Jour_Nuit.Jouretnuit)
                {
                    nb_jouretnuit += 1;
                    rat_surf_jouretnuit += point_cons.Rat_surf;
                    if (point_cons.Rat_Us != 0)
                    {
                        if (point_cons.Rat_Us != rat_us_jouretnuit && rat_us_jouretnuit != 0)
                        {
                            throw new Exception(string.Format("Deux brasseurs d'usage jour et nuit ne peuvent avoir des valeurs différentes de Rat_Us : {0} et {1}", point_cons.Rat_Us, rat_us_jouretnuit));
                        }
                        else
                        {
                            rat_us_jouretnuit = point_cons.Rat_Us;
                        }
                    }
                    else
                    {
                        throw new Exception("Un brasseur ne peut avoir un Rat_Us nul !");
                    }
                }
            }

            // The summed Rat_surf of a usage may not exceed its Rat_Us. A usage with no fans has 0
            // and 0 and passes.
            if (rat_surf_nuit > rat_us_nuit)
            {
                throw new Exception(string.Format("La somme des Rat_Surf nuit {0} ne peut être supérieure au Rat_Us nuit {1} !", rat_surf_nuit, rat_us_nuit));
            }

            if (rat_surf_jour > rat_us_jour)
            {
                throw new Exception(string.Format("La somme des Rat_Surf jour {0} ne peut être supérieure au Rat_Us jour {1} !", rat_surf_jour, rat_us_jour));
            }

            if (rat_surf_jouretnuit > rat_us_jouretnuit)
            {
                throw new Exception(string.Format("La somme des Rat_Surf jour et nuit {0} ne peut être supérieure au Rat_Us jour et nuit {1} !", rat_surf_jouretnuit, rat_us_jouretnuit));
            }

            // Day-and-night fans cannot be combined with day or night fans.
            if (nb_jouretnuit > 0)
            {
                if (nb_jour > 0 || nb_nuit > 0)
                {
                    throw new Exception(string.Format("En présence de brasseur d'usage jour et nuit aucun autre brasseur d'un usage différent ne peut être toléré !"));
                }
            }

            // Limite la surface définie à 15m² par logements
            foreach (var item in m_Brasseur_Air_Collection)
            {
                // Caps each fan's area share at 15 m² per unit over the group area: Nb 2 and Agr
                // 100 give 0.3, so a Rat_surf of 0.5 becomes 0.3. The cap is stored back, after
                // the sum checks.
                item.Rat_surf = Math.Min((15 * item.Nb) / Agr, item.Rat_surf);
            }

            // Journée Top Départ conf réduit et Top Départ conf climatisé jour 
            if ((heure > 6) && (heure <= 22))
            {
                // Legal hours above 6 up to 22 use day and day-and-night fans. The correction is
                // the area-weighted Dtheta_op over the usage Rat_Us: shares 0.2 and 0.1 with -1
                // and -2 over Rat_Us 0.5 give -0.8.
                foreach (var point_cons in m_Brasseur_Air_Collection)
                {
                    if (point_cons.Us == E_Jour_Nuit.Jour)
                    {
                        dtheta_tot_BA += point_cons.Rat_surf * point_cons.Dtheta_op;
                        rat_us = rat_us_jour;
                    }

                    if (point_cons.Us == E_Jour_Nuit.Jouretnuit)
                    {
                        dtheta_tot_BA += point_cons.Rat_surf * point_cons.Dtheta_op;
                        rat_us = rat_us_jouretnuit;
                    }
                }
                // With no matching fan, rat_us stays 0 and so does the correction.
                if (rat_us != 0)
                {
                    dtheta_tot_BA /= rat_us;
                }
                else
                {
                    dtheta_tot_BA = 0;
                }

            }
            // journée Top Départ conf climatisé nuit et matin Top départ conf réduit pour la nuit
            else if ((heure <= 6) || (heure > 22))
            {
                // Other hours use night and day-and-night fans with the same weighting.
                foreach (var point_cons in m_Brasseur_Air_Collection)
                {

                    if (point_cons.Us == E_Jour_Nuit.Nuit)
                    {
                        dtheta_tot_BA += point_cons.Rat_surf * point_cons.Dtheta_op;
                        rat_us = rat_us_nuit;
                    }

                    if (point_cons.Us == E_Jour_Nuit.Jouretnuit)
                    {
                        dtheta_tot_BA += point_cons.Rat_surf * point_cons.Dtheta_op;
                        rat_us = rat_us_jouretnuit;
                    }
                }
                if (rat_us != 0)
                {
                    dtheta_tot_BA /= rat_us;
                }
                else
                {
                    dtheta_tot_BA = 0;
                }

            }

            // The absolute value is kept for output and the signed value is added to the summer
            // comfort correction. The fans' ventilation flux goes to the recoverable losses.
            m_Dtheta_tot_BA = Math.Abs(dtheta_tot_BA);
            m_Indicateurs_Confort_dete.DTheta_Op_Corr_Sys += dtheta_tot_BA;
            m_Pertes_Recuperable.Phi_th_BA_vc = m_Brasseur_Air_Collection.Phi_th_BA_vc;
        }

        internal void Calcul_Groupe_Reel()
        {
            // In the hourly order, incoming air and mixing feed the RC model and the crossing
            // solves temperatures and emitter powers. Powers then go to connected bouches and
            // report flags to supply bouches. The mode step, fans, moisture balance and
            // ventilation update follow before EndHour.
            Bilan_Echange_Air();

            m_Croisement_Emetteur_Rc.Croisement_Emetteur_Rc();

            Transmission_besoins_bouches_conduits();

            Transmission_Is_Gen_report_bouches_soufflage();

            Mode_Calcul_En_Cours_Post_Croisement();

            Calcul_Brasseur_Air();

            m_Bilan_Hydrique.Bilan_hydrique();

            MAJ_Ventilation_Mecanique();

            EndHour_Zone_Ventil_Meca(new EventArgs());

            // Emitter powers are split back from the bouches, and comfort indicators run on the
            // new operative temperature. The crossing results are then copied into fields read by
            // the properties and outputs.
            Transmission_besoins_recalcules_emetteurs();
            m_Indicateurs_Confort_dete.theta_op = m_Croisement_Emetteur_Rc.Rc.Temp_op;
            Calcul_Indicateurs_Confort();

            //recupere puissance systéme
            m_Temp_air = m_Croisement_Emetteur_Rc.Rc.Temp_air;
            m_O_Temp_op = m_Croisement_Emetteur_Rc.Rc.Temp_op;
            m_O_Psys = m_Croisement_Emetteur_Rc.Psys;
            m_Auth_Ch = m_Croisement_Emetteur_Rc.Aut_Ch_Eff;
            m_Auth_Fr = m_Croisement_Emetteur_Rc.Aut_Fr_Eff;
            m_Temp_op_moy = m_Croisement_Emetteur_Rc.Rc.Temp_op_moy; //Devrait être plus propre pour les sorties
            m_Temp_air_moy = m_Croisement_Emetteur_Rc.Rc.Temp_air_moy; //Devrait être plus propre pour les sorties

        }

        private void Transmission_besoins_bouches_conduits()
        {
            // Each supply bouche receives the summed Psys of the heating emitters and of the
            // cooling emitters connected to it by IdBoucheConduit. A bouche with no connected
            // emitter gets 0.
            foreach (var bouche in m_Ventil_Specifique_Souffle_Collection)
            {
                double somme_ch = 0;
                foreach (var emetteur in Emetteur_chaud_Collection)
                {
                    if (emetteur.IsConnectedToBoucheConduit && emetteur.IdBoucheConduit == bouche.Index)
                    {
                        somme_ch += emetteur.Psys;
                    }

                }
                bouche.Qsys_ch = somme_ch;

                double somme_fr = 0;
                foreach (var emetteur in Emetteur_froid_Collection)
                {
                    if (emetteur.IsConnectedToBoucheConduit && emetteur.IdBoucheConduit == bouche.Index)
                    {
                        somme_fr += emetteur.Psys;
                    }
                }
                bouche.Qsys_fr = somme_fr;
            }
        }

        private void MAJ_Ventilation_Mecanique()
        {
            foreach (var lElt in m_Ventil_Specifique_Repris_Collection)
            {
                lElt.Temp_Int = m_Croisement_Emetteur_Rc.Rc.Temp_air;
                // Uses the same density formula as OnNewHour_Init, now with the crossing's new air
                // temperature.
                lElt.Rho_Int = 350.4 / (273d + m_Croisement_Emetteur_Rc.Rc.Temp_air); ;
                lElt.W_Int = m_Wi_fin;
            }

            foreach (var lElt in m_Ventil_Specifique_Souffle_Collection)
            {
                lElt.Temp_Int = m_Croisement_Emetteur_Rc.Rc.Temp_air;
                lElt.Rho_Int = 350.4 / (273d + m_Croisement_Emetteur_Rc.Rc.Temp_air);
                lElt.W_Int = m_Wi_fin;
            }
        }

        private void Transmission_besoins_recalcules_emetteurs()
        {
            // Each connected emitter gets the bouche's power shared by Rat_eff: shares 0.3 and 0.1
            // on a bouche with Qsys_ch 800 give 600 and 200.
            foreach (var bouche in m_Ventil_Specifique_Souffle_Collection)
            {
                double somme_ch = 0;
                double somme_fr = 0;
                foreach (var emetteur in Emetteur_chaud_Collection)
                {
                    if (emetteur.IsConnectedToBoucheConduit && emetteur.IdBoucheConduit == bouche.Index)
                    {
                        somme_ch += emetteur.Rat_eff;
                    }
                }
                foreach (var emetteur in Emetteur_froid_Collection)
                {
                    if (emetteur.IsConnectedToBoucheConduit && emetteur.IdBoucheConduit == bouche.Index)
                    {
                        somme_fr += emetteur.Rat_eff;
                    }
                }
                foreach (var emetteur in Emetteur_chaud_Collection)
                {
                    if (emetteur.IsConnectedToBoucheConduit && emetteur.IdBoucheConduit == bouche.Index)
                    {
                        emetteur.Psys = (emetteur.Rat_eff / (somme_ch)) * bouche.Qsys_ch; //Si bouche adéqautement dimenssionnée, bouche.Qsys_ch == à somme des puissances emétteurs
                    }
                }
                foreach (var emetteur in Emetteur_froid_Collection)
                {
                    if (emetteur.IsConnectedToBoucheConduit && emetteur.IdBoucheConduit == bouche.Index)
                    {
                        emetteur.Psys = (emetteur.Rat_eff / (somme_fr)) * bouche.Qsys_fr;
                    }
                }

            }
        }

        private void Transmission_Is_Gen_report_bouches_soufflage()
        {
            // Copies the report flags from Receive_Qrep to every supply bouche before the mode
            // step.
            foreach (var item in m_Ventil_Specifique_Souffle_Collection)
            {
                item.Is_Gen_report_Ch_h_1 = m_Is_Gen_report_Ch_h_1;
                item.Is_Gen_report_Fr_h_1 = m_Is_Gen_report_Fr_h_1;
            }
        }

        private void Bilan_Echange_Air()
        {
            // Computes the hour's window inflow. When it is non-zero the larger flow is kept:
            // aeration 0.5 against 0.3 zeroes the window flow, as does a tie, and a larger window
            // flow zeroes every aeration supply flow.
            m_Echange_Air_Souffle.Current = m_Ouverture_Baies.Calcul_Air_Entrant();
            if (m_Echange_Air_Souffle.Current.Qmaj != 0)
            {
                if (Math.Max(m_Echange_Air_Souffle.Current.Qmaj, m_Qm_Aeration) == m_Qm_Aeration)
                    m_Echange_Air_Souffle.Current.Qmaj = 0;
                else
                {
                    foreach (var lItem in Aeration_Collection)
                    {
                        lItem.Ventil_Specifique_Souffle.Qm = 0;
                    }
                }
            }
            // Moves to the next slot and mixes the streams. The equivalent flow, humidity and
            // enthalpy are then copied into the RC model's exchange inputs.
            m_Echange_Air_Souffle.MoveNext();
            m_Echange_Air_Souffle.Melange_Air();
            //On passe les Débit humidité et température içi
            m_Meq = m_Echange_Air_Souffle.Meq;
            m_Weq = m_Echange_Air_Souffle.Weq;
            m_Heq = m_Echange_Air_Souffle.Heq;
            m_Croisement_Emetteur_Rc.Rc.Rei.Meq = m_Meq;
            m_Croisement_Emetteur_Rc.Rc.Rei.Weq = m_Weq;
            m_Croisement_Emetteur_Rc.Rc.Temp_eieq.Weq = m_Weq;
            m_Croisement_Emetteur_Rc.Rc.Temp_eieq.Heq = m_Heq;
        }

        internal void Calcul_Groupe_Virtuel()
        {
            // Virtual halls run only the moisture balance each hour.
            m_Bilan_Hydrique.Bilan_hydrique();
            //Fin de calcul.
        }

        private void Calcul_Indicateurs_Confort()
        {
            // Runs both comfort calculators after the crossing, so they read this hour's
            // temperatures.
            m_Indicateurs_Confort.Run();
            m_Indicateurs_Confort_dete.Run();
        }

        private void Transmet_Donnees_Du_Groupe()
        {
            // The current tick's occupation, the relance index and last hour's humidity go to the
            // crossing.
            m_Croisement_Emetteur_Rc.Ind_occ = Ind_occ[this.Cadenceur.T_Simul.Valeur];
            m_Croisement_Emetteur_Rc.Irelance = Relance.Irelance;
            m_Croisement_Emetteur_Rc.Wi_fin_prev = Wi_prev;
            // Baies and their opening control receive last hour's operative temperature and the
            // current cooling authorisation.
            foreach (var lBaie in m_Baie_Collection)
            {
                lBaie.Update_Temperature(m_Croisement_Emetteur_Rc.Rc.Temp_op);
                lBaie.Gestion_Ouverture.Recoit_Nouvelle_Info(m_Croisement_Emetteur_Rc.Rc.Temp_op);
                lBaie.Gestion_Ouverture.Auth_fr = Auth_fr;

            }
            m_Ouverture_Baies.Recoit_Nouvelle_Temperature(m_Croisement_Emetteur_Rc.Rc.Temp_air);

            foreach (var lElt in m_Ventil_Specifique_Repris_Collection)
            {
                lElt.Theta_op_h_1 = m_Croisement_Emetteur_Rc.Rc.Temp_op;
            }
            foreach (var lElt in m_Ventil_Specifique_Souffle_Collection)
            {
                lElt.Theta_op_h_1 = m_Croisement_Emetteur_Rc.Rc.Temp_op;
            }
            foreach (var lElt in m_Transparence_Enveloppe_Collection)
            {
                lElt.Rho_Int = m_Rho_Int;
                lElt.W_Int = m_Wi_fin;
            }
            // Row 0, column 4 of Mat_Rc (the operative entry, as the outputs read it) goes to the
            // comfort indicators. The outside temperature fills a 24-slot ring by tick, so tick 49
            // writes slot 1.
            m_Indicateurs_Confort.temp_operative_moy = m_Croisement_Emetteur_Rc.Rc.Mat_Rc[0][4];
            m_Indicateurs_Confort.temp_ext_jprec[this.Cadenceur.T_Simul.Valeur % 24] = Climat.Theta_ext.Valeur;
            // The mode's season feed runs every hour from here.
            m_Transmet_Donnees_Saison();

            foreach (var lVentilLoc in m_Ventilateur_local_Collection)
            {
                lVentilLoc.Aut_ch_eff = (m_Aut_Ch_Eff != 0);
                lVentilLoc.Aut_fr_eff = (m_Aut_Fr_Eff != 0);
                lVentilLoc.Rho_Int = m_Rho_Int;
            }
            foreach (var lBrasseurAir in m_Brasseur_Air_Collection)
            {
                // Fans keep the last two operative temperatures: the h-1 value shifts to h-2
                // before receiving the new one.
                lBrasseurAir.Theta_op_h_2 = lBrasseurAir.Theta_op_h_1;
                lBrasseurAir.Theta_op_h_1 = m_Croisement_Emetteur_Rc.Rc.Temp_op;
                lBrasseurAir.Ind_occ_gr = m_Ind_occ[this.Cadenceur.T_Simul.Valeur];
            }
        }


        void m_Transmet_Donnees_Saison_ThB()
        {
            // The 28-day histories are capped at 7 × 24 × 4 = 672 hourly values. Only the
            // cooling-gap queue is tested, so every queue fed here must stay the same length. ThB
            // records the comfort gaps and the hourly needs.
            if (m_Saison_Groupe.ecart_op_inc_cons_fr_28jprec.Count == (7 * 24 * 4))
            {
                m_Saison_Groupe.ecart_op_inc_cons_fr_28jprec.Dequeue();
                m_Saison_Groupe.ecart_op_inc_cons_ch_28jprec.Dequeue();
                m_Saison_Groupe.Phi_crois_chaud_28jprec.Dequeue();
                m_Saison_Groupe.Phi_crois_froid_28jprec.Dequeue();
            }
            m_Saison_Groupe.ecart_op_inc_cons_fr_28jprec.Enqueue(m_Indicateurs_Confort.ecart_op_inc_fr[m_Saison_Groupe.cat_amb]);
            m_Saison_Groupe.ecart_op_inc_cons_ch_28jprec.Enqueue(m_Indicateurs_Confort.ecart_op_inc_cons_ch);
            m_Saison_Groupe.Phi_crois_chaud_28jprec.Enqueue(m_B_Ch_Horaire);
            m_Saison_Groupe.Phi_crois_froid_28jprec.Enqueue(m_B_Fr_Horaire);
        }
        void m_Transmet_Donnees_Saison_ThCE()
        {
            // The ThCE variant uses the same 672-value cap. It records the comfort gaps, the
            // Q_reqgr accumulators, and the summed Psys of all heating and all cooling emitters.
            if (m_Saison_Groupe.ecart_op_inc_cons_fr_28jprec.Count == (7 * 24 * 4))
            {
                m_Saison_Groupe.ecart_op_inc_cons_fr_28jprec.Dequeue();
                m_Saison_Groupe.ecart_op_inc_cons_ch_28jprec.Dequeue();
                m_Saison_Groupe.Phi_sys_prim_chaud_28jprec.Dequeue();
                m_Saison_Groupe.Phi_sys_prim_froid_28jprec.Dequeue();
                m_Saison_Groupe.Psys_ch_28jprec.Dequeue();
                m_Saison_Groupe.Psys_fr_28jprec.Dequeue();
            }
            m_Saison_Groupe.ecart_op_inc_cons_fr_28jprec.Enqueue(m_Indicateurs_Confort.ecart_op_inc_fr[m_Saison_Groupe.cat_amb]);
            m_Saison_Groupe.ecart_op_inc_cons_ch_28jprec.Enqueue(m_Indicateurs_Confort.ecart_op_inc_cons_ch);
            m_Saison_Groupe.Phi_sys_prim_chaud_28jprec.Enqueue(m_Q_reqgr_ch);
            m_Saison_Groupe.Phi_sys_prim_froid_28jprec.Enqueue(m_Q_reqgr_fr);

            double somme_ch = 0;
            foreach (var emetteur in m_Emetteur_chaud_Collection)
            {
                somme_ch += emetteur.Psys;
            }
            m_Saison_Groupe.Psys_ch_28jprec.Enqueue(somme_ch);
            double somme_fr = 0;
            foreach (var emetteur in m_Emetteur_froid_Collection)
            {
                somme_fr += emetteur.Psys;
            }
            m_Saison_Groupe.Psys_fr_28jprec.Enqueue(somme_fr);
        }

        /// <summary>
        /// Season result handlers store the authorisation; the group index argument is not checked.
        /// </summary>
        void Get_Resultat_CalculSaison_Chaud(int aAutCh, int aIdGr)
        {
            m_Aut_Ch_Eff = aAutCh;
        }
        void Get_Resultat_CalculSaison_Froid(int aAutFr, int aIdGr)
        {
            m_Aut_Fr_Eff = aAutFr;
        }

        public void Transmet_Saison()
        {
            // Prospective flags come from the season object and effective ones from this group's
            // integers, all converted to booleans. The group season goes to each baie's
            // protection, when present, and to its opening control.
            m_Aut_Ch_Pro = (m_Saison_Groupe.Aut_ch_pro != 0) ? true : false;
            m_Aut_Fr_Pro = (m_Saison_Groupe.Aut_fr_pro != 0) ? true : false;
            m_Croisement_Emetteur_Rc.Aut_Ch_Eff = (m_Aut_Ch_Eff != 0) ? true : false;
            m_Croisement_Emetteur_Rc.Aut_Fr_Eff = (m_Aut_Fr_Eff != 0) ? true : false;
            foreach (var lBaie in m_Baie_Collection)
            {
                if (lBaie.Gestion_Protection_Mobile != null)
                { lBaie.Gestion_Protection_Mobile.SaisonGroupe = m_Saison_Groupe.saison_propre_au_groupe; }
                lBaie.Gestion_Ouverture.Saison = m_Saison_Groupe.saison_propre_au_groupe;
            }
            foreach (var lBA in m_Brasseur_Air_Collection)
            {
                lBA.Aut_fr_pro = m_Aut_Fr_Pro;
            }
            m_Relance.Aut_Ch_Eff = m_Aut_Ch_Eff;
            m_Relance.Aut_Fr_Eff = m_Aut_Fr_Eff;
        }

        /// <summary>
        /// Th_B and Th_DB need no work before or after the crossing; these empty methods fill the
        /// mode delegates.
        /// </summary>
        void Calcul_BBIO_Pre_Croisement()
        { }
        
        void Calcul_BBIO_Post_Croisement()
        { }

        public void Init_Conso()
        {
            // Clears the requested heating and cooling totals fed by Receive_Qreq_Ch/Fr.
            m_Q_reqgr_ch = 0;
            m_Q_reqgr_fr = 0;
        }

        void Calcul_C_Post_Croisement()
        {
            // C modes run the local fans after the crossing and pass their flux to the recoverable
            // losses.
            m_Ventilateur_local_Collection.Run();
            m_Pertes_Recuperable.Phi_Vent_loc_amb = m_Ventilateur_local_Collection.Phi_Vent_Loc_vc;
        }
        
        void Calcul_C_Pre_Croisement()
        {
            // Relance setpoints are computed and passed to the crossing before it solves. Local
            // fans get the relance index and the average air temperature from the crossing's last
            // solve.
            m_Relance.Determination_Temperatures_Consigne_Relance();
            m_Croisement_Emetteur_Rc.Theta_iich_relance = m_Relance.Theta_iich_re;
            m_Croisement_Emetteur_Rc.Theta_iifr_relance = m_Relance.Theta_iifr_re;
            foreach (var l_vent_loc in m_Ventilateur_local_Collection)
            {
                l_vent_loc.Irelance = m_Relance.Irelance;
                l_vent_loc.Temp_air_moy = m_Croisement_Emetteur_Rc.Rc.Temp_air_moy;//envoyé mais pas tjr à jour
            }
        }

        /// <summary>
        /// Ventilation auxiliaries are the bouche fan consumptions, local fans, ceiling fans and,
        /// when present, the direct-cooling fans.
        /// </summary>
        private double Calcul_Conso_Aux_Ventilation_Groupe()
        {
            double sum = 0;
            foreach (var l_vent in m_Ventil_Specifique_Repris_Collection)
            {
                sum += l_vent.C_vent_Qv;
            }
            foreach (var l_vent in m_Ventil_Specifique_Souffle_Collection)
            {
                sum += l_vent.C_vent_Qv;
            }
            sum += m_Ventilateur_local_Collection.W_vent_loc;
            sum += m_Brasseur_Air_Collection.W_abs_BA;
            if (m_Em_Raf_Direct != null)
            {
                sum += m_Em_Raf_Direct.W_aux_vent;
            }
            return sum;
        }

        private double Calcul_Conso_Aux_Distribution_Groupe()
        {
            // Distribution auxiliaries are the hour's primary and secondary accumulators plus
            // direct-cooling distribution.
            double sum = m_O_Cef_aux_dp + m_O_Cef_aux_ds;
            if (m_Em_Raf_Direct != null)
            {
                sum += m_Em_Raf_Direct.W_aux_dis;
            }
            return sum;
        }

        void Calcul_EB_Pre_Croisement()
        {
       
        }

        void Calcul_EB_Post_Croisement()
        {
            // Th_EB and Th_ERef only record the weekly conductances after the crossing.
            Calcul_Deperdition_Semaine();
        }
      
        void Calcul_EC_Pre_Croisement()
        {
            m_Relance.Determination_Temperatures_Consigne_Relance();
            m_Croisement_Emetteur_Rc.Theta_iich_relance = m_Relance.Theta_iich_re;
            m_Croisement_Emetteur_Rc.Theta_iifr_relance = m_Relance.Theta_iifr_re;
            foreach (var l_vent_loc in m_Ventilateur_local_Collection)
            {
                l_vent_loc.Irelance = m_Relance.Irelance;
                l_vent_loc.Temp_air_moy = m_Croisement_Emetteur_Rc.Rc.Temp_air_moy;//envoyé mais pas tjr à jour
            }
        }

        void Calcul_EC_Post_Croisement()
        {
            // Th_EC runs the local fans and then records the weekly conductances.
            m_Ventilateur_local_Collection.Run();
            m_Pertes_Recuperable.Phi_Vent_loc_amb = m_Ventilateur_local_Collection.Phi_Vent_Loc_vc;
            Calcul_Deperdition_Semaine();
        }

        public void Calcul_Deperdition_Semaine()
        {
            // Sliding week: drops the oldest hour and adds the current one, keeping 168 values.
            // Hth combines Hg_em and Hg_ms in series, so 100 and 400 give 1/(0.01+0.0025) = 80.
            m_Hei_Semaine.Dequeue();
            m_Hes_Semaine.Dequeue();
            m_Hth_Semaine.Dequeue();
            m_Hei_Semaine.Enqueue(m_Croisement_Emetteur_Rc.Rc.Hg_ei);
            m_Hes_Semaine.Enqueue(m_Croisement_Emetteur_Rc.Rc.Hg_es);
            m_Hth_Semaine.Enqueue(1 / (1 / m_Croisement_Emetteur_Rc.Rc.Hg_em + 1 / m_Croisement_Emetteur_Rc.Rc.Hg_ms));
        }

        public void Calcul_DTI()
        {
            double som_Hei_Semaine = 0;
            double som_Hes_Semaine = 0;
            double som_Hth_Semaine = 0;

            // The mean hourly total conductance over the week comes from the three windows.
            double[] ls_Hei_Semaine = m_Hei_Semaine.ToArray<double>();
            double[] ls_Hes_Semaine = m_Hes_Semaine.ToArray<double>();
            double[] ls_Hth_Semaine = m_Hth_Semaine.ToArray<double>();
            for (int i = 0; i < 168; i++)
            {
                som_Hei_Semaine += ls_Hei_Semaine[i];
                som_Hes_Semaine += ls_Hes_Semaine[i];
                som_Hth_Semaine += ls_Hth_Semaine[i];
            }
            double lHpbrt = (som_Hei_Semaine + som_Hes_Semaine + som_Hth_Semaine) / 168;
            double s_las = m_Croisement_Emetteur_Rc.Rc.COMETH_Rms_q.R;

            var lCms = m_Inertie.Cms;

            // With Hpbrt 100 and s_las 0.01, SI = 0.5. If X_SI is 100, a_SI = 4.76, the root is
            // sqrt((1+4.76×0.25)/5.76) ≈ 0.617, and DTI ≈ 0.75 × 0.383 × Eseq ≈ 0.287 × Eseq.
            double SI = 1 / (1 + s_las * lHpbrt);
            double X_SI = (0.278 * lCms) / lHpbrt;
            double a_SI = 4.76 * Math.Pow(10, -4) * Math.Pow(X_SI, 2);
            m_DTI = 0.75 * Climat.Eseq * (1 - Math.Pow((1 + a_SI * Math.Pow((1 - SI), 2)) / (1 + a_SI), 0.5));
        }

        private void Injecte_Data_Sortie_Horaire(object sender, EventArgs e)
        {
            // The mode writer runs first; in B and C modes it sets m_B_Ch_Horaire/m_B_Fr_Horaire
            // for the season feed. Every series is indexed by the simulation tick.
            int jeTIc = this.Cadenceur.T_Simul.Valeur;
            Injecte_Data();
            m_Data_Sortie_Groupe.O_Ind_Ecl[jeTIc] = m_Ind_Ecl[jeTIc];
            m_Data_Sortie_Groupe.Theta_op_conf_ch[jeTIc] = m_Indicateurs_Confort_dete.Theta_op_conf_ch;
            m_Data_Sortie_Groupe.Theta_op_conf_ch_corr[jeTIc] = m_Indicateurs_Confort_dete.Theta_op_conf_ch_corr;
            m_Data_Sortie_Groupe.DTheta_op_conf_adapt[jeTIc] = m_Indicateurs_Confort_dete.Delta_Theta_Conf_Adap;
            m_Data_Sortie_Groupe.Ppd[jeTIc] = m_Indicateurs_Confort_dete.Ppd;
            m_Data_Sortie_Groupe.DiesHoraire[jeTIc] = m_Indicateurs_Confort_dete.DiesHoraire;
            m_Data_Sortie_Groupe.NbDegresHeures[jeTIc] = m_Indicateurs_Confort_dete.DH;
            m_Data_Sortie_Groupe.O_Ind_occ[jeTIc] = m_Ind_occ[jeTIc];
            m_Data_Sortie_Groupe.O_Relance[jeTIc] = m_Relance.Irelance;
            m_Data_Sortie_Groupe.O_Temp_ext[jeTIc] = Climat.Theta_ext.Valeur;
            m_Data_Sortie_Groupe.O_Vvent[jeTIc] = Climat.Vent.Valeur;
            m_Data_Sortie_Groupe.O_Temp_Cons_Init_Ch[jeTIc] = m_Temp_Cons_Ch[jeTIc];
            m_Data_Sortie_Groupe.O_Temp_Cons_Init_Fr[jeTIc] = m_Temp_Cons_Fr[jeTIc];
            m_Data_Sortie_Groupe.O_Heq[jeTIc] = m_Heq;
            // Conductances, fluxes and solar shares are copied from the crossing and the envelope
            // collections as they stand at the end of the hour.
            m_Data_Sortie_Groupe.O_Hgei[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Hg_ei;
            m_Data_Sortie_Groupe.O_Hges[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Hg_es;
            m_Data_Sortie_Groupe.O_Hgem[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Hg_em;
            m_Data_Sortie_Groupe.O_Hgis[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Hg_is;
            m_Data_Sortie_Groupe.O_Hgms[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Hg_ms;
            m_Data_Sortie_Groupe.O_Meq[jeTIc] = m_Meq;
            m_Data_Sortie_Groupe.O_Phi_i[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Flux_i;
            m_Data_Sortie_Groupe.O_Phi_s[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Flux_s;
            m_Data_Sortie_Groupe.O_Phi_m[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Flux_m;
            m_Data_Sortie_Groupe.O_Phi_sh[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Flux_sh;
            m_Data_Sortie_Groupe.O_Fs1[jeTIc] = m_Baie_Collection.Calcul_Total_Flux_s1();
            m_Data_Sortie_Groupe.O_Fs2[jeTIc] = m_Baie_Collection.Calcul_Total_Flux_s2(); ;
            m_Data_Sortie_Groupe.O_Fs3[jeTIc] = m_Baie_Collection.Calcul_Total_Flux_s3(); ;
            m_Data_Sortie_Groupe.O_Ftvc[jeTIc] = m_Baie_Collection.Calcul_Total_Flux_tvc(); ;
            m_Data_Sortie_Groupe.O_Qv_surv[jeTIc] = m_Ouverture_Baies.Qv_surv;
            m_Data_Sortie_Groupe.O_Fsh_s_pt[jeTIc] = m_Lineaire_Collection.Calcul_Flux_sh_s_Total();
            m_Data_Sortie_Groupe.O_Fsh_vc_pt[jeTIc] = m_Lineaire_Collection.Calcul_Flux_sh_vc_Total();
            m_Data_Sortie_Groupe.O_Fsh_s_po[jeTIc] = m_Paroi_Opaque_Collection.Calcul_Flux_sh_s_Total();
            m_Data_Sortie_Groupe.O_Fsh_vc_po[jeTIc] = m_Paroi_Opaque_Collection.Calcul_Flux_sh_vc_Total();
            // Internal gains are added with +=, so the tick's slots must start at 0. Lighting
            // zones belong to this collection too and are summed again below into their own
            // series.
            foreach (var lApp_Int in m_Apport_Interne_Collection)
            {
                m_Data_Sortie_Groupe.O_Phiint_rad[jeTIc] += lApp_Int.Phi_Int_Rad;
                m_Data_Sortie_Groupe.O_Phiint_conv[jeTIc] += lApp_Int.Phi_Int_Conv;
            }
            m_Data_Sortie_Groupe.O_Phiint_rad_Occ[jeTIc] = m_Apport_Interne_Collection.Flux_interne_radiatif_Occ;
            m_Data_Sortie_Groupe.O_Phiint_conv_Occ[jeTIc] = m_Apport_Interne_Collection.Flux_interne_convectif_Occ;
            m_Data_Sortie_Groupe.O_Omegaint_Occ[jeTIc] = m_Apport_Interne_Collection.Omega_interne_Occ;
            m_Data_Sortie_Groupe.O_Phiint_rad_Proc[jeTIc] = m_Apport_Interne_Collection.Flux_interne_radiatif_Proc;
            m_Data_Sortie_Groupe.O_Phiint_conv_Proc[jeTIc] = m_Apport_Interne_Collection.Flux_interne_convectif_Proc;
            m_Data_Sortie_Groupe.O_Omegaint_Proc[jeTIc] = m_Apport_Interne_Collection.Omega_interne_Proc;

            foreach (var lEcl in m_Eclairage_Collection)
            {

                m_Data_Sortie_Groupe.O_Fecl_conv[jeTIc] += lEcl.Fecl_c;
                m_Data_Sortie_Groupe.O_Fecl_rad[jeTIc] += lEcl.Fecl_r;
            }

            // The recoverable losses are read through the concrete class created in Init_Objects.
            m_Data_Sortie_Groupe.O_Pertes_Recup_Rad[jeTIc] = (m_Pertes_Recuperable as COMETH_Calcul_Pertes_Recuperables).Phi_int_rad;
            m_Data_Sortie_Groupe.O_Pertes_Recup_Conv[jeTIc] = (m_Pertes_Recuperable as COMETH_Calcul_Pertes_Recuperables).Phi_int_conv;

            m_Data_Sortie_Groupe.O_Psys[jeTIc] = m_Croisement_Emetteur_Rc.Psys;
            m_Data_Sortie_Groupe.O_Temp_air_moy[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_air_moy;
            m_Data_Sortie_Groupe.O_Temp_air[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_air;
            m_Data_Sortie_Groupe.O_Temp_m_moy[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_mq_moy;
            m_Data_Sortie_Groupe.O_Temp_rm_moy[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_rm_moy;
            m_Data_Sortie_Groupe.O_Temp_s_moy[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_s_moy;
            m_Data_Sortie_Groupe.O_Temp_m[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_mq;
            m_Data_Sortie_Groupe.O_Temp_ms[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_ms;
            m_Data_Sortie_Groupe.O_Temp_ma[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_ma;
            m_Data_Sortie_Groupe.O_Temp_op[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_op;
            m_Data_Sortie_Groupe.O_Temp_rm[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_rm;
            m_Data_Sortie_Groupe.O_Temp_s[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_s;
            m_Data_Sortie_Groupe.O_Temp_eieq[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_eieq.Temp_eieq;
            m_Data_Sortie_Groupe.O_Temp_em[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_em;
            m_Data_Sortie_Groupe.O_Temp_es[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_es;

            m_Data_Sortie_Groupe.O_U1[jeTIc] = m_Croisement_Emetteur_Rc.Rc.U1;
            m_Data_Sortie_Groupe.O_U2[jeTIc] = m_Croisement_Emetteur_Rc.Rc.U2;
            m_Data_Sortie_Groupe.O_U3[jeTIc] = m_Croisement_Emetteur_Rc.Rc.U3;
            m_Data_Sortie_Groupe.O_Temp_mq_24h[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_mq_24h[jeTIc % 24];
            // Ring indices are tick modulo 24 for the daily buffer and modulo Nbj_seq × 24 for the
            // sequence buffer; with Nbj_seq 3, tick 100 reads slot 28.
            m_Data_Sortie_Groupe.O_Temp_mq_Nbj_seq[jeTIc] = m_Croisement_Emetteur_Rc.Rc.Temp_mq_Nbj_seq[jeTIc % (m_Croisement_Emetteur_Rc.Rc.Nbj_seq * 24)];

            m_Data_Sortie_Groupe.O_Weq[jeTIc] = m_Weq;
            m_Data_Sortie_Groupe.O_Wmoy[jeTIc] = m_Wi_fin;
            m_Data_Sortie_Groupe.O_Q_sys_lat[jeTIc] = m_Bilan_Hydrique.Q_sys_lat;
            m_Data_Sortie_Groupe.O_HR[jeTIc] = m_Bilan_Hydrique.HR;
            // Row i of Mat_Rc maps columns 0 to 4 to the m, s, i, rm and operative temperature
            // series.
            for (int i = 0; i < m_Data_Sortie_Groupe.O_Theta_m.Length; i++)
            {
                m_Data_Sortie_Groupe.O_Theta_m[i][jeTIc] = m_Croisement_Emetteur_Rc.Rc.Mat_Rc[i][0];
                m_Data_Sortie_Groupe.O_Theta_s[i][jeTIc] = m_Croisement_Emetteur_Rc.Rc.Mat_Rc[i][1];
                m_Data_Sortie_Groupe.O_Theta_i[i][jeTIc] = m_Croisement_Emetteur_Rc.Rc.Mat_Rc[i][2];
                m_Data_Sortie_Groupe.O_Theta_rm[i][jeTIc] = m_Croisement_Emetteur_Rc.Rc.Mat_Rc[i][3];
                m_Data_Sortie_Groupe.O_Theta_op[i][jeTIc] = m_Croisement_Emetteur_Rc.Rc.Mat_Rc[i][4];
            }

            // Each air-exchange slot writes its type, flow, temperature and humidity, for supply
            // and then extract.
            for (int i = 0; i < m_Echange_Air_Souffle.Count; i++)
            {
                m_Data_Sortie_Groupe.O_Type_aj_Souffe[i][jeTIc] = m_Echange_Air_Souffle[i].Type_aj.ToString();
                m_Data_Sortie_Groupe.O_Qmaj_Souffle[i][jeTIc] = m_Echange_Air_Souffle[i].Qmaj;
                m_Data_Sortie_Groupe.O_Taj_Souffle[i][jeTIc] = m_Echange_Air_Souffle[i].Taj;
                m_Data_Sortie_Groupe.O_Wj_Souffle[i][jeTIc] = m_Echange_Air_Souffle[i].Wj;
            }
            for (int i = 0; i < m_Echange_Air_Repris.Count; i++)
            {
                m_Data_Sortie_Groupe.O_Type_aj_Repris[i][jeTIc] = m_Echange_Air_Repris[i].Type_aj.ToString();
                m_Data_Sortie_Groupe.O_Qmaj_Repris[i][jeTIc] = m_Echange_Air_Repris[i].Qmaj;
                m_Data_Sortie_Groupe.O_Taj_Repris[i][jeTIc] = m_Echange_Air_Repris[i].Taj;
                m_Data_Sortie_Groupe.O_Wj_Repris[i][jeTIc] = m_Echange_Air_Repris[i].Wj;
            }

            // Only outgoing (negative) leakage flows are summed: Qm values +0.2 and -0.3 give
            // -0.3.
            m_Data_Sortie_Groupe.O_Qtraversant[jeTIc] = 0;
            for (int i = 0; i < m_Transparence_Enveloppe_Collection.Count; i++)
            {
                m_Data_Sortie_Groupe.O_Qtraversant[jeTIc] += Math.Min(m_Transparence_Enveloppe_Collection[i].Qm, 0);
            }

            m_Data_Sortie_Groupe.O_Nbre_Souffle[jeTIc] = m_Echange_Air_Souffle.Count;
            m_Data_Sortie_Groupe.O_Nbre_Repris[jeTIc] = m_Echange_Air_Repris.Count;
            m_Data_Sortie_Groupe.O_Saison[jeTIc] = m_Saison_Groupe.saison_propre_au_groupe;
            m_Data_Sortie_Groupe.O_Auth_ch[jeTIc] = Aut_Ch_Eff;
            m_Data_Sortie_Groupe.O_Auth_fr[jeTIc] = Aut_Fr_Eff;

        }

        private void Injecte_Data_Sortie_Final(object sender, EventArgs e)
        {
            // O_Taux_eclnat is set to the total ratio when any zone has natural lighting. Zones
            // with a ratio of exactly 0 add their local share to O_Taux_pas_eclnat.
            if (m_Eclairage_Collection != null)
            {
                foreach (var lEcl in m_Eclairage_Collection)
                {
                    if (lEcl.Ratio_ecl_nat > 0)
                    {
                        m_Data_Sortie_Groupe.O_Taux_eclnat = aAeclNat01 + aAeclNat2;
                        m_Data_Sortie_Groupe.O_Taux_fond_local += lEcl.Calcul_Taux_Fond_local();
                    }
                    else if (lEcl.Ratio_ecl_nat == 0)
                    {
                        m_Data_Sortie_Groupe.O_Taux_pas_eclnat += lEcl.Rat_local;
                    }
                }
            }

            // Per-orientation vertical and horizontal baie areas are written once at the end.
            m_Data_Sortie_Groupe.O_Surf_baies_verti_nord = Calcul_Total_Surface_Baies_Verticales_Nord();
            m_Data_Sortie_Groupe.O_Surf_baies_verti_sud = Calcul_Total_Surface_Baies_Verticales_Sud();
            m_Data_Sortie_Groupe.O_Surf_baies_verti_est = Calcul_Total_Surface_Baies_Verticales_Est();
            m_Data_Sortie_Groupe.O_Surf_baies_verti_ouest = Calcul_Total_Surface_Baies_Verticales_Ouest();
            m_Data_Sortie_Groupe.O_Surf_baies_horiz = Calcul_Total_Surface_Baies_Horizontal();

            if (m_Indicateurs_Confort_dete != null)
            {
                // Air-conditioned groups report no discomfort hours.
                if (Is_climatise)
                {
                    m_Data_Sortie_Groupe.Nb_h_inconf = 0;
                    m_Data_Sortie_Groupe.Nb_h_inconf_1 = 0;
                    m_Data_Sortie_Groupe.Nb_h_inconf_2 = 0;
                }
                else
                {
                    m_Data_Sortie_Groupe.Nb_h_inconf = m_Indicateurs_Confort_dete.Nb_h_inconf;
                    m_Data_Sortie_Groupe.Nb_h_inconf_1 = m_Indicateurs_Confort_dete.Nb_h_inconf_1;
                    m_Data_Sortie_Groupe.Nb_h_inconf_2 = m_Indicateurs_Confort_dete.Nb_h_inconf_2;
                }
            }
        }

        void Injecte_Data_Sortie_B()
        {
            int jeTic = this.Cadenceur.T_Simul.Valeur;
            // The cooling need is stored with the opposite sign of the emitters' total. Lighting
            // consumption is the sum of each zone's Calcul_Cecl.
            m_B_Ch_Horaire = m_Emetteur_chaud_Collection.Puis_Req_Emet_Total();
            m_B_Fr_Horaire = -m_Emetteur_froid_Collection.Puis_Req_Emet_Total();
            m_W_Ecl_Horaire = 0;
            if (m_Eclairage_Collection != null)
            {
                foreach (var lEcl in m_Eclairage_Collection)
                {
                    m_W_Ecl_Horaire += lEcl.Calcul_Cecl();
                }
            }
            m_Data_Sortie_Groupe.O_Einat[jeTic] = aEinat_GV_GVU + aEinatVN_grp;
            m_Data_Sortie_Groupe.O_Temp_op_moy[jeTic] = m_Temp_op_moy;
            m_Data_Sortie_Groupe.O_W_Ecl_Horaire[jeTic] = m_W_Ecl_Horaire;
            m_Data_Sortie_Groupe.O_B_Ch_Horaire[jeTic] = m_B_Ch_Horaire;
            m_Data_Sortie_Groupe.O_B_Fr_Horaire[jeTic] = m_B_Fr_Horaire;
            m_Data_Sortie_Groupe.O_AT_Perm = m_O_AT_Perm_gr;

           // The baies' thermal transmission coefficient is written only while the IMOIS value is
           // at most 2.
           if((int) this.Cadenceur.IMOIS.Valeur <= 2)
                m_Data_Sortie_Groupe.O_Hg_es[jeTic] = m_Baie_Collection.Coef_Trans_Ther();
        }

        void Injecte_Data_Sortie_C()
        {
            int jeTic = this.Cadenceur.T_Simul.Valeur;
            m_B_Ch_Horaire = m_Emetteur_chaud_Collection.Puis_Req_Emet_Total();
            m_B_Fr_Horaire = -m_Emetteur_froid_Collection.Puis_Req_Emet_Total();

            // C modes write m_W_Ecl_Horaire as last computed by Bilan_Energies_Consommees. ECS
            // quantities are summed, while the volume keeps the last emitter's value.
            m_Data_Sortie_Groupe.O_Einat[jeTic] = aEinat_GV_GVU + aEinatVN_grp;
            m_Data_Sortie_Groupe.O_Q_Cef_aux_distribution_Primaire[jeTic] = m_O_Cef_aux_dp;
            m_Data_Sortie_Groupe.O_W_Ecl_Horaire[jeTic] = m_W_Ecl_Horaire;
            m_Data_Sortie_Groupe.O_B_Ch_Horaire[jeTic] = m_B_Ch_Horaire;
            m_Data_Sortie_Groupe.O_B_Fr_Horaire[jeTic] = m_B_Fr_Horaire;
            m_Data_Sortie_Groupe.O_Temp_op_moy[jeTic] = m_Temp_op_moy;
            m_Data_Sortie_Groupe.O_Ind_occ[jeTic] = m_Ind_occ[jeTic];
            foreach (var emetteur_ecs in m_Emetteur_ECS_Collection)
            {
                m_Data_Sortie_Groupe.O_B_Qw_bruts_Horaire[jeTic] += emetteur_ecs.qw_brut;
                m_Data_Sortie_Groupe.O_B_Qw_Horaire[jeTic] += emetteur_ecs.qw;
                m_Data_Sortie_Groupe.O_V_uw[jeTic] = emetteur_ecs.V_uw_h;
            }

            // Ceiling-fan consumption and the absolute correction from Calcul_Brasseur_Air are
            // output per tick.
            m_Data_Sortie_Groupe.O_Q_Cef_BA[jeTic] = m_Brasseur_Air_Collection.W_abs_BA;
            m_Data_Sortie_Groupe.O_Dtheta_tot_BA[jeTic] = m_Dtheta_tot_BA;

            m_Data_Sortie_Groupe.O_Theta_rm_J[jeTic] = Climat.Theta_rm_J;
            m_Data_Sortie_Groupe.O_Is_Conf_Adapt[jeTic] = Convert.ToInt16(Climat.Is_Conf_Adapt);
        }

        public void Bilan_Energies_Consommees()
        {
            int jeTic = this.Cadenceur.T_Simul.Valeur;
            // Copies the hour's final-energy matrix into the tick. Electricity for heating,
            // cooling and ECS is then read back from it by function and energy.
            m_Q_Cef_gr.CopyTo(m_Data_Sortie_Groupe.O_Q_Cef[jeTic]);

            m_W_Ecl_Horaire = 0;
            if (m_Eclairage_Collection != null)
            {
                foreach (var lEcl in m_Eclairage_Collection)
                {
                    m_W_Ecl_Horaire += lEcl.Calcul_Cecl();
                }
            }

          
            m_Data_Sortie_Groupe.O_Welec_Cons[jeTic][RT_TypesPosteConsommation.Chauffage] = m_Data_Sortie_Groupe.O_Q_Cef[jeTic][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];
            m_Data_Sortie_Groupe.O_Welec_Cons[jeTic][RT_TypesPosteConsommation.Refroidissement] = m_Data_Sortie_Groupe.O_Q_Cef[jeTic][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];
            m_Data_Sortie_Groupe.O_Welec_Cons[jeTic][RT_TypesPosteConsommation.ECS] = m_Data_Sortie_Groupe.O_Q_Cef[jeTic][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];


            m_Data_Sortie_Groupe.O_Welec_Cons[jeTic][RT_TypesPosteConsommation.Eclairage] = m_W_Ecl_Horaire;
            // Lighting and the two auxiliary totals are computed here rather than taken from the
            // matrix; cogeneration electricity is the hour's Qprelec accumulator.
            m_Data_Sortie_Groupe.O_Welec_Cons[jeTic][RT_TypesPosteConsommation.AuxVentilation] = Calcul_Conso_Aux_Ventilation_Groupe();
            m_Data_Sortie_Groupe.O_Welec_Cons[jeTic][RT_TypesPosteConsommation.AuxDistribution] = Calcul_Conso_Aux_Distribution_Groupe();
            m_Data_Sortie_Groupe.O_Eelec_Prod_Coge[jeTic] = m_O_Qprelec;
        }

        public double Calcul_Total_Surface_Baies_Verticales_Ouest()
        {
            var retSurface = 0d;
            foreach (COMETH_Baie item in m_Baie_Collection)
            {
                if ((60 <= EnvironnementProcheDuProjet.Beta[item.Id_Ori]) && (EnvironnementProcheDuProjet.Beta[item.Id_Ori] <= 90))
                {
                    // West uses the same Alpha wrapping and Beta 60..90 test as the south method.
                    // West is 45 < Alpha < 135, east 225 < Alpha < 315, north 135..225 inclusive,
                    // and south <=45 or >=315.
                    var lCurrentAlpha = EnvironnementProcheDuProjet.Alpha[item.Id_Ori] < 0 ? (EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360 + 360) % 360 : EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360;
                    if (45 < lCurrentAlpha && lCurrentAlpha < 135)// Ouest
                    {
                        retSurface += item.Ab;
                    }
                }
            }
            return retSurface;
        }

        public double Calcul_Total_Surface_Baies_Verticales_Est()
        {
            var retSurface = 0d;
            foreach (COMETH_Baie item in m_Baie_Collection)
            {
                if ((60 <= EnvironnementProcheDuProjet.Beta[item.Id_Ori]) && (EnvironnementProcheDuProjet.Beta[item.Id_Ori] <= 90))
                {
                    var lCurrentAlpha = EnvironnementProcheDuProjet.Alpha[item.Id_Ori] < 0 ? (EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360 + 360) % 360 : EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360;
                    if (225 < lCurrentAlpha && lCurrentAlpha < 315)// Est
                    {
                        retSurface += item.Ab;
                    }
                }
            }
            return retSurface;
        }

        public double Calcul_Total_Surface_Baies_Verticales_Sud()
        {
            var retSurface = 0d;
            foreach (COMETH_Baie item in m_Baie_Collection)
            {
                if ((60 <= EnvironnementProcheDuProjet.Beta[item.Id_Ori]) && (EnvironnementProcheDuProjet.Beta[item.Id_Ori] <= 90))
                {
                    var lCurrentAlpha = EnvironnementProcheDuProjet.Alpha[item.Id_Ori] < 0 ? (EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360 + 360) % 360 : EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360;
                    if (lCurrentAlpha <= 45 || lCurrentAlpha >= 315)// Sud
                    {
                        retSurface += item.Ab;
                    }
                }
            }
            return retSurface;
        }

        public double Calcul_Total_Surface_Baies_Verticales_Nord()
        {
            var retSurface = 0d;
            foreach (COMETH_Baie item in m_Baie_Collection)
            {
                if ((60 <= EnvironnementProcheDuProjet.Beta[item.Id_Ori]) && (EnvironnementProcheDuProjet.Beta[item.Id_Ori] <= 90))
                {
                    var lCurrentAlpha = EnvironnementProcheDuProjet.Alpha[item.Id_Ori] < 0 ? (EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360 + 360) % 360 : EnvironnementProcheDuProjet.Alpha[item.Id_Ori] % 360;
                    if (135 <= lCurrentAlpha && lCurrentAlpha <= 225)// Nord
                    {
                        retSurface += item.Ab;
                    }
                }
            }
            return retSurface;
        }
        private void Injecte_Data_Sortie_E()
        {
            int jeTic = this.Cadenceur.T_Simul.Valeur;
            // The DTI is recomputed every hour from the current weekly windows; O_DTI keeps only
            // the last value.
            Calcul_DTI();
            m_Data_Sortie_Groupe.O_Temp_op_moy[jeTic] = m_Temp_op_moy;
            m_Data_Sortie_Groupe.O_Ind_occ[jeTic] = m_Ind_occ[jeTic];
            m_Data_Sortie_Groupe.O_DTI = m_DTI;
        }
    }
}
