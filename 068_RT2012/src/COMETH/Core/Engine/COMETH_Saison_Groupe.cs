// Brought from 046_RE2020 (Core/Engine/COMETH_Saison_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;

namespace COMETH
{
    [global::System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE1006:Les styles d'affectation de noms", Justification = "<En attente>")]
    public abstract class COMETH_Saison_Groupe :
        COMETH_Objet
    {
        # region ATTRIBUTS
        protected int m_cat_amb;
        /// <summary>
        /// Divisor applied to the summed raw needs in the BesoinsBruts methods; Copy sets it.
        /// </summary>
        protected double m_Agr;
        protected double m_seuil_debut_ch;
        protected double m_seuil_fin_ch;
        protected double m_seuil_debut_fr;
        protected double m_seuil_fin_fr;
        protected int m_seuil_nb_redemarrage;
        protected int m_Id_Groupe; //Groupe courant
        /// <summary>
        /// One entry per simulation step, sized in Init from Cadenceur.Duree_Simul. The degree-hour
        /// methods read the entries just before Cadenceur.T_Simul.
        /// </summary>
        protected int[] m_Ind_Occ;
        /// <summary>
        /// Read through ToArray, whose index 0 is the oldest entry. The code therefore treats the
        /// last 24 entries as the most recent day and the first 24 as the day about to leave a
        /// 672-entry (24 × 28) window.
        /// </summary>
        protected Queue<double> m_Phi_crois_chaud_28jprec; //Besoins bruts de chaud croisé du groupe sur les 28 jours précédents
        protected Queue<double> m_Phi_crois_froid_28jprec; //Besoins bruts de froid croisé du groupe sur les 28 jours précédents
        protected Queue<double> m_Phi_sys_prim_chaud_28jprec; //Besoins bruts de chaud des systeme du primaire du groupe sur les 28 jours précédents
        protected Queue<double> m_Phi_sys_prim_froid_28jprec; //Besoins bruts de froid des systeme du primaire du groupe sur les 28 jours précédents
        protected Queue<double> m_ecart_op_inc_cons_ch_28jprec; //Différence entre les occupés et les inoccupés consommants au poste chauffage sur les 28 jours précédents
        protected Queue<double> m_ecart_op_inc_cons_fr_28jprec; //Différence entre les occupés et les inoccupés consommants au poste froid sur les 28 jours précédents
        /// <summary>
        /// The Aut_Ch_Eff setter shifts the previous value into m_Aut_Ch_Eff_j_1; Init_Pas_de_Temps
        /// compares the pair to find stop and restart days.
        /// </summary>
        protected int m_Aut_Ch_Eff; //Resultat autorisation du groupe
        protected int m_Aut_Ch_Eff_j_1; //Resultat autorisation du groupe
        protected Queue<double> m_Psys_ch_28jprec; //Besoins bruts de chaud croisé du groupe sur les 28 jours précédents
        protected Queue<double> m_Psys_fr_28jprec; //Besoins bruts de froid croisé du groupe sur les 28 jours précédents
        protected int m_nbh_occ_ref;
        protected int m_nbh_occ_somme_ch;
        protected int m_nbh_occ_somme_fr;
        protected int m_nbh_occ_somme_ch_j_1;
        protected int m_nbh_occ_somme_fr_j_1;
        protected int m_nbh_total_somme;
        /// <summary>
        /// Eight-slot windows of 0/1 proposals, where index 7 is the current step's and index 6 the
        /// previous step's. Init appends eight zeros, and Init_Pas_de_Temps removes index 0 and
        /// appends 0, which keeps the length at eight.
        /// </summary>
        protected List<int> m_Aut_ch_pro;
        protected List<int> m_Aut_fr_pro;
        /// <summary>
        /// Each value has a _j_1 copy, taken in Init_Pas_de_Temps, that the next step builds on.
        /// The degree-hour pair holds running sums that are never divided in this class; the
        /// raw-needs pair holds means divided by m_Agr.
        /// </summary>
        protected double m_moyenne_glissante_gr_bb_ch;
        protected double m_moyenne_glissante_gr_bb_ch_j_1;
        protected double m_moyenne_glissante_gr_bb_fr;
        protected double m_moyenne_glissante_gr_bb_fr_j_1;
        protected double m_moyenne_glissante_gr_dh_ch;
        protected double m_moyenne_glissante_gr_dh_ch_j_1;
        protected double m_moyenne_glissante_gr_dh_fr;
        protected double m_moyenne_glissante_gr_dh_fr_j_1;
        protected int m_nb_redemarrage;
        /// <summary>
        /// Sum of the oldest day of the last window, kept so the next day's update can subtract it.
        /// </summary>
        protected double m_somme_bbchaud_sur_le_28eme_jour_precedent;
        protected double m_somme_bbfroid_sur_le_28eme_jour_precedent;
        /// <summary>
        /// Init sets both to 365. Init_Pas_de_Temps records the stop day on a 1-to-0 change of
        /// Aut_Ch_Eff and the restart day on a 0-to-1 change.
        /// </summary>
        protected int m_jour_arret_ch;
        protected int m_jour_redemmarage_ch;
        protected int m_Nb_debut_ch;
        protected int m_Nb_fin_ch;
        protected int m_Nb_debut_fr;
        protected int m_Nb_fin_fr;
        protected int m_jour_debut_ch;
        protected int m_jour_fin_ch;
        protected int m_jour_debut_fr;
        protected int m_jour_fin_fr;
        protected E_Saison m_saison_propre_au_groupe;
        /// <summary>
        /// Init_Mode_Simu binds it to the Th_B, Th_C or Th_E routine for the current calculation
        /// mode, and Run calls it once per step.
        /// </summary>
        protected D_Calcul_Moyenne_Glissante Calcul_Moyenne_Glissante;
        /// <summary>
        /// Copy sets it to 1 or 0; it multiplies the cooling proposal that Run sends.
        /// </summary>
        protected int m_Is_Climatise;
        # endregion ATTRIBUTS

        # region ACCESSEURS
        public int[] Ind_Occ { get => m_Ind_Occ; set => m_Ind_Occ = value; }
        public Queue<double> Phi_crois_chaud_28jprec { get => m_Phi_crois_chaud_28jprec; set => m_Phi_crois_chaud_28jprec = value; }
        public Queue<double> Phi_crois_froid_28jprec { get => m_Phi_crois_froid_28jprec; set => m_Phi_crois_froid_28jprec = value; }
        public Queue<double> Phi_sys_prim_chaud_28jprec { get => m_Phi_sys_prim_chaud_28jprec; set => m_Phi_sys_prim_chaud_28jprec = value; }
        public Queue<double> Phi_sys_prim_froid_28jprec { get => m_Phi_sys_prim_froid_28jprec; set => m_Phi_sys_prim_froid_28jprec = value; }
        public Queue<double> ecart_op_inc_cons_ch_28jprec { get => m_ecart_op_inc_cons_ch_28jprec; set => m_ecart_op_inc_cons_ch_28jprec = value; }
        public Queue<double> ecart_op_inc_cons_fr_28jprec { get => m_ecart_op_inc_cons_fr_28jprec; set => m_ecart_op_inc_cons_fr_28jprec = value; }
        public int Aut_Ch_Eff
        {
            get { return m_Aut_Ch_Eff; }
            set
            {
                m_Aut_Ch_Eff_j_1 = m_Aut_Ch_Eff;
                m_Aut_Ch_Eff = value;
            }
        }
        public Queue<double> Psys_ch_28jprec { get => m_Psys_ch_28jprec; set => m_Psys_ch_28jprec = value; }
        public Queue<double> Psys_fr_28jprec { get => m_Psys_fr_28jprec; set => m_Psys_fr_28jprec = value; }
        public int cat_amb { get => m_cat_amb; set => m_cat_amb = value; }
        public double Agr { get => m_Agr; set => m_Agr = value; }
        public double seuil_debut_ch { get => m_seuil_debut_ch; set => m_seuil_debut_ch = value; }
        public double seuil_fin_ch { get => m_seuil_fin_ch; set => m_seuil_fin_ch = value; }
        public double seuil_debut_fr { get => m_seuil_debut_fr; set => m_seuil_debut_fr = value; }
        public double seuil_fin_fr 
        { 
            get => m_seuil_fin_fr; 
            set => m_seuil_fin_fr = value; 
        }
        public int Seuil_nb_redemarrage
        {
            get => m_seuil_nb_redemarrage;
            set
            {
                m_seuil_nb_redemarrage = value;
            }
        }
        public int jour_debut_ch { get => m_jour_debut_ch; }
        public int jour_fin_ch { get => m_jour_fin_ch; }
        public int jour_debut_fr { get => m_jour_debut_fr; }
        public int jour_fin_fr { get => m_jour_fin_fr; }

        /// <summary>
        /// Retourne la saison propre à un groupe pour le pas de temps courant
        /// </summary>
        public E_Saison saison_propre_au_groupe
        {
            get { return m_saison_propre_au_groupe; }
        }

        /// <summary>
        /// Index 7 is the current step's proposal; reading it throws until Init has filled the
        /// list.
        /// </summary>
        public int Aut_ch_pro { get => m_Aut_ch_pro[7]; }
        public int Aut_fr_pro { get => m_Aut_fr_pro[7]; }
        # endregion ACCESSEURS

        # region LES EVENEMENTS

        /// <summary>
        /// The signature (authorisation, group id) matches
        /// COMETH_Saison_Generation.Get_Autorisations_Chaud and Get_Autorisations_Froid, so those
        /// methods can subscribe.
        /// </summary>
        public delegate void D_OnNewSaison(int aAutorisation, int aId_Groupe);
        public event D_OnNewSaison OnCalculSaison_Chaud;
        public event D_OnNewSaison OnCalculSaison_Froid;

        #endregion LES EVENEMENTS

        #region METHODES
        /// <summary>
        /// Queues and lists receive only a capacity and stay empty; Init, called from Copy, fills
        /// the proposal windows. Init_Mode_Simu binds the delegate here so Run has a target even
        /// before Copy.
        /// </summary>
        protected COMETH_Saison_Groupe() : base()
        {
            m_Phi_crois_chaud_28jprec = new Queue<double>(672);
            m_Phi_crois_froid_28jprec = new Queue<double>(672);
            m_Phi_sys_prim_chaud_28jprec = new Queue<double>(672);
            m_Phi_sys_prim_froid_28jprec = new Queue<double>(672);
            m_ecart_op_inc_cons_ch_28jprec = new Queue<double>(672);
            m_ecart_op_inc_cons_fr_28jprec = new Queue<double>(672);
            m_Psys_ch_28jprec = new Queue<double>(672);
            m_Psys_fr_28jprec = new Queue<double>(672);
            m_Aut_ch_pro = new List<int>(8);
            m_Aut_fr_pro = new List<int>(8);
            Init_Mode_Simu();
        }
        /// <summary>
        /// Copies the group's thresholds and reference occupancy. Init then resets the state, and
        /// Init_Mode_Simu rebinds the delegate for the current mode.
        /// </summary>
        public virtual void Copy(NORBEMEX_Saison_Groupe aSaisons, double a_Agr, int aId_groupe, bool aIs_Climatise)
        {
            m_cat_amb = aSaisons.cat_amb;
            m_Agr = a_Agr;
            m_seuil_debut_ch = aSaisons.seuil_debut_ch;
            m_seuil_fin_ch = aSaisons.seuil_fin_ch;
            m_seuil_debut_fr = aSaisons.seuil_debut_fr;
            m_seuil_fin_fr = aSaisons.seuil_fin_fr;
            m_Id_Groupe = aId_groupe;
            m_nbh_occ_ref = aSaisons.Nb_occ_ref;
            m_Is_Climatise = aIs_Climatise ? 1 : 0;
            Init();
            Init_Mode_Simu();
        }
        public virtual void Init()
        {
            int l_nb_pdt = Cadenceur.Duree_Simul.Valeur;
            m_Ind_Occ = new int[l_nb_pdt];
            m_nbh_occ_somme_ch = 0;
            m_nbh_occ_somme_fr = 0;
            m_nbh_occ_somme_ch_j_1 = 0;
            m_nbh_occ_somme_fr_j_1 = 0;

            for (int l_i = 0; l_i < 8; l_i++)
            {
                m_Aut_ch_pro.Add(0);
                m_Aut_fr_pro.Add(0);
            }

            m_moyenne_glissante_gr_bb_ch = 0.0;
            m_moyenne_glissante_gr_bb_ch_j_1 = 0.0;
            m_moyenne_glissante_gr_bb_fr = 0.0;
            m_moyenne_glissante_gr_bb_fr_j_1 = 0.0;
            m_moyenne_glissante_gr_dh_ch = 0.0;
            m_moyenne_glissante_gr_dh_ch_j_1 = 0.0;
            m_moyenne_glissante_gr_dh_fr = 0.0;
            m_moyenne_glissante_gr_dh_fr_j_1 = 0.0;
            m_jour_debut_ch = 0;
            m_jour_debut_fr = 0;
            m_jour_fin_ch = 0;
            m_jour_fin_fr = 0;

            // Heating counts as authorised on both the previous and the current step. With 365 for
            // the stop day, the heating degree-hour window can start only from day 253 until a
            // real stop is recorded.
            m_Aut_Ch_Eff_j_1 = 1;
            m_Aut_Ch_Eff = 1;
            m_jour_arret_ch = 365;
            m_jour_redemmarage_ch = 365;

            // The starting season is heating without cooling for modes B, C, D and D_CE1, and
            // cooling for the three E modes. Any other mode throws NotSupportedException.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculB ||
               Climat.Mode.Valeur == E_Mode_de_calcul.CalculC ||
               Climat.Mode.Valeur == E_Mode_de_calcul.CalculD ||
               Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
                m_saison_propre_au_groupe = E_Saison.Chauffage_Sans_Refroidissement;
            else if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver ||
                     Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1 ||
                     Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete)
                m_saison_propre_au_groupe = E_Saison.Refroidissement;
            else
                throw new NotSupportedException("Mode de calcul non supporté");
        }/// <summary>
         /// Initialisation des délégués en fonction du mode de calcul
         /// </summary>
        protected void Init_Mode_Simu()
        {
            // Modes B and D use Th_B, C and D_CE1 use the subclass's Th_C, and the three E modes
            // use Th_E; any other mode throws.
            switch (Climat.Mode.Valeur)
            {
                case E_Mode_de_calcul.CalculB:
                case E_Mode_de_calcul.CalculD:
                    Calcul_Moyenne_Glissante = new D_Calcul_Moyenne_Glissante(Calcul_Moyenne_Glissante_Th_B);
                    break;
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculD_CE1:
                    Calcul_Moyenne_Glissante = new D_Calcul_Moyenne_Glissante(Calcul_Moyenne_Glissante_Th_C);
                    break;
                case E_Mode_de_calcul.CalculE_CE1:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculE_Ete:
                    Calcul_Moyenne_Glissante = new D_Calcul_Moyenne_Glissante(Calcul_Moyenne_Glissante_Th_E);
                    break;
                default:
                    throw new NotSupportedException("Mode de calcul non supporté");
            }
        }
        /// <summary>
        /// Calcul la moyenne glissante sur 28 jours des degres heures au pas de temps courant
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Gr_DegresHeures_Chaud() //Macro COMETH_Saison_Groupe_calcul_moyenne_glissante_gr_DegresHeures_Chaud
        {
            // Updates the heating degree-hour sums only when the previous step's heating proposal
            // was 0. Phases follow the day count since the start: a fresh start on the day after
            // the recorded stop or on day 253, 28 days of growth, then a 28-day slide. With a stop
            // on day 100, day 101 starts, days 102 to 129 each add a day, and from day 130 the
            // newest day is added and the day 28 back dropped.
            if (m_Aut_ch_pro[6] == 0) //Selection des parametres selon la saison
            {
                int l_nbjour = Cadenceur.JourDepuisDebutDuCalcul.Valeur;
                int l_debcenum = Cadenceur.T_Simul.Valeur;
                double[] l_Queue;
                int l_i;
                // ToArray copies oldest first, so l_lastindx - l_i for l_i 0..23 picks the newest
                // 24 entries.
                l_Queue = m_ecart_op_inc_cons_ch_28jprec.ToArray();
                int l_lastindx = l_Queue.Length - 1;
                if (l_nbjour >= m_jour_arret_ch + 1 || l_nbjour >= 253)
                {
                    if (l_nbjour == (m_jour_arret_ch + 1) || l_nbjour == 253) //13 septembre ou 10 septembre si 1er jour du mois de septembre
                    {
                        m_nbh_occ_somme_ch = 0;
                        m_moyenne_glissante_gr_dh_ch = 0.0;
                        for (l_i = 0; l_i < 24; l_i++)
                        {
                            // For l_i 0..23 this reads steps T_Simul-24 to T_Simul-1, the day just
                            // ended, so T_Simul must be at least 24.
                            m_nbh_occ_somme_ch = m_nbh_occ_somme_ch + m_Ind_Occ[l_debcenum + l_i - 24];
                            m_moyenne_glissante_gr_dh_ch =
                                m_moyenne_glissante_gr_dh_ch +
                                l_Queue[l_lastindx - l_i];
                        }
                    }
                    else if (l_nbjour <= (m_jour_arret_ch + 29) || (l_nbjour > 253 && l_nbjour <= (253 + 28)))
                    {
                        // Growth phase: starts from the previous step's sums and adds the last day
                        // without dropping anything.
                        m_nbh_occ_somme_ch = m_nbh_occ_somme_ch_j_1;
                        for (l_i = 0; l_i < 24; l_i++)
                        {
                            m_nbh_occ_somme_ch = m_nbh_occ_somme_ch + m_Ind_Occ[l_debcenum + l_i - 24];
                        }
                        m_moyenne_glissante_gr_dh_ch = m_moyenne_glissante_gr_dh_ch_j_1;
                        for (l_i = 0; l_i < 24; l_i++)
                        {
                            m_moyenne_glissante_gr_dh_ch =
                                m_moyenne_glissante_gr_dh_ch +
                                l_Queue[l_lastindx - l_i];
                        }
                    }
                    else
                    {
                        m_nbh_occ_somme_ch = m_nbh_occ_somme_ch_j_1;
                        for (l_i = 0; l_i < 24; l_i++)
                        {
                            // Sliding phase: adds steps T_Simul-24 to T_Simul-1 and drops
                            // T_Simul-672 to T_Simul-649, so T_Simul must be at least 672.
                            m_nbh_occ_somme_ch = m_nbh_occ_somme_ch + (m_Ind_Occ[l_debcenum + l_i - 24] - m_Ind_Occ[l_debcenum + l_i - (24 * 28)]);
                        }
                        m_moyenne_glissante_gr_dh_ch = m_moyenne_glissante_gr_dh_ch_j_1;
                        for (l_i = 0; l_i < 24; l_i++)
                        {
                            // Index l_i + 648 walks the newest day and l_i the oldest, which
                            // assumes the queue holds exactly 672 entries.
                            m_moyenne_glissante_gr_dh_ch =
                                m_moyenne_glissante_gr_dh_ch + (
                                l_Queue[l_i + (672 - 24)] -
                                l_Queue[l_i]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Calcul la moyenne glissante sur 28 jours des besoins utiles au pas de temps courant
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Chaud(double[] aListBesoinConso)
        {
            // Updates the heating raw-need mean only when the previous step's heating proposal was
            // 1 and the day of year is at most 183. While m_nb_redemarrage is 0, the window opens
            // on day 57 and then slides daily up to day 183; otherwise the window is rebuilt after
            // m_jour_redemmarage_ch.
            if (m_Aut_ch_pro[6] == 1)
            {
                int l_numerojour = Cadenceur.Jour_annee.Valeur;
                int l_i;
                if (l_numerojour <= 183)
                {
                    //premiere condition d'enclenchement des saisons
                    if (m_nb_redemarrage == 0)
                    {
                        if (l_numerojour == 57)
                        {
                            // Full 28-day mean: sums all 672 entries and divides by m_Agr × 672,
                            // so entries all equal to 2.0 with m_Agr 100 give 0.02. The oldest
                            // day's sum is kept for the next update.
                            m_nbh_total_somme = 24 * 28;
                            double l_l_somme_bbchaud = 0.0;
                            m_somme_bbchaud_sur_le_28eme_jour_precedent = 0.0;
                            for (l_i = 0; l_i < 24; l_i++)
                            {
                                m_somme_bbchaud_sur_le_28eme_jour_precedent += aListBesoinConso[l_i];
                            }
                            l_l_somme_bbchaud = m_somme_bbchaud_sur_le_28eme_jour_precedent;
                            for (l_i = 24; l_i < m_nbh_total_somme; l_i++)
                            {
                                l_l_somme_bbchaud = aListBesoinConso[l_i] + l_l_somme_bbchaud;
                            }
                            m_moyenne_glissante_gr_bb_ch = l_l_somme_bbchaud / (m_Agr * m_nbh_total_somme);
                        }
                        else if (l_numerojour > 57 && l_numerojour <= 183)
                        {
                            m_moyenne_glissante_gr_bb_ch = m_moyenne_glissante_gr_bb_ch_j_1;
                            double l_m_temporaire = 0.0;
                            for (l_i = 0; l_i < 24; l_i++)
                            {
                                l_m_temporaire += aListBesoinConso[24 * (28 - 1) + l_i];
                            }
                            // Slides the window: adds the newest day (entries 648..671), subtracts
                            // the oldest day stored on the previous call, and scales by 672 and
                            // m_Agr. It then stores the current oldest day.
                            l_m_temporaire = l_m_temporaire - m_somme_bbchaud_sur_le_28eme_jour_precedent;
                            l_m_temporaire = l_m_temporaire / m_nbh_total_somme;
                            m_moyenne_glissante_gr_bb_ch = m_moyenne_glissante_gr_bb_ch + (l_m_temporaire / m_Agr);
                            m_somme_bbchaud_sur_le_28eme_jour_precedent = 0.0;
                            for (l_i = 0; l_i < 24; l_i++)
                            {
                                m_somme_bbchaud_sur_le_28eme_jour_precedent += aListBesoinConso[l_i];
                            }
                        }
                    }
                    //condition apres un arret pour rationaliser le besoin de reprise
                    //suivant la norme seuillée pour le nombre redemarrage
                    else
                    {
                        if (l_numerojour == m_jour_redemmarage_ch + 7)
                        {
                            // Seven days after a restart, the mean restarts from the last 168
                            // entries only (indices 504 to 671, the final week of the window),
                            // divided by m_Agr × 168. Between the restart day and this day the
                            // mean keeps its value.
                            m_nbh_total_somme = 168;
                            double l_l_somme_dh = 0.0;
                            for (l_i = 0; l_i < m_nbh_total_somme; l_i++)
                            {
                                l_l_somme_dh = l_l_somme_dh + aListBesoinConso[(7 * 24 * 3) + l_i];
                            }
                            m_moyenne_glissante_gr_bb_ch = l_l_somme_dh / (m_Agr * m_nbh_total_somme);
                        }
                        else if (l_numerojour < m_jour_redemmarage_ch + 28) //ecriture de la moyenne sur grD_BB tant que <24 valeurs
                        {
                            // Growth phase: l_m_temporaire holds the previous hour count, so the
                            // new mean weights the old mean by that count and adds the newest
                            // day's sum over m_Agr. For example, 168 hours become 192. The newest
                            // day's sum is kept in m_somme_bbchaud_sur_le_28eme_jour_precedent.
                            double l_m_temporaire = m_nbh_total_somme;
                            m_nbh_total_somme = m_nbh_total_somme + 24;
                            m_somme_bbchaud_sur_le_28eme_jour_precedent = 0.0;
                            for (l_i = 0; l_i < 24; l_i++)
                            {
                                m_somme_bbchaud_sur_le_28eme_jour_precedent += aListBesoinConso[27 * 24 + l_i];
                            }
                            m_moyenne_glissante_gr_bb_ch =
                            (l_m_temporaire * m_moyenne_glissante_gr_bb_ch + (m_somme_bbchaud_sur_le_28eme_jour_precedent / m_Agr))
                            / m_nbh_total_somme;
                        }
                        else if (l_numerojour >= m_jour_redemmarage_ch + 28) //calcul revenu a la normale
                        {
                            // From 28 days after the restart, the update returns to the 672-hour
                            // slide used before any restart.
                            m_nbh_total_somme = 24 * 28;
                            m_moyenne_glissante_gr_bb_ch = m_moyenne_glissante_gr_bb_ch_j_1;
                            double l_m_temporaire = 0;
                            for (l_i = 0; l_i < 24; l_i++)
                            {
                                l_m_temporaire = l_m_temporaire + aListBesoinConso[27 * 24 + l_i];
                            }
                            l_m_temporaire = l_m_temporaire - m_somme_bbchaud_sur_le_28eme_jour_precedent;
                            l_m_temporaire = l_m_temporaire / m_nbh_total_somme;
                            m_moyenne_glissante_gr_bb_ch = m_moyenne_glissante_gr_bb_ch + (l_m_temporaire / m_Agr);
                            m_somme_bbchaud_sur_le_28eme_jour_precedent = 0;
                            for (l_i = 0; l_i < 24; l_i++)
                            {
                                m_somme_bbchaud_sur_le_28eme_jour_precedent = m_somme_bbchaud_sur_le_28eme_jour_precedent + aListBesoinConso[l_i];
                            }
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Calcul la moyenne glissante sur 28 jours des degres heures au pas de temps courant
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Gr_DegresHeures_Froid() // Macro COMETH_Saison_Groupe_calcul_moyenne_glissante_gr_DegresHeures_Froid
        {
            // Cooling degree-hour sums have no proposal gate and depend only on the day count
            // since the start. Day 8 starts them, days 9 to 36 grow them, days 37 to 182 slide
            // them, and later days leave them untouched.
            double[] l_Queue;
            int l_i;
            l_Queue = m_ecart_op_inc_cons_fr_28jprec.ToArray();
            int l_nbjour = Cadenceur.JourDepuisDebutDuCalcul.Valeur;
            int l_debcenum = Cadenceur.T_Simul.Valeur;

            if (l_nbjour >= 8) //20 juin ou 21 juin si 1er jour du mois de septembre
            {
                if (l_nbjour == 8)
                {
                    // Starts the occupancy count from m_nbh_occ_ref and the degree-hour sum from
                    // the newest 168 queue entries, so the queue needs at least 168 entries here.
                    m_nbh_occ_somme_fr = m_nbh_occ_ref;
                    m_moyenne_glissante_gr_dh_fr = 0.0;
                    for (l_i = 0; l_i < 24 * 7; l_i++)
                    {
                        m_moyenne_glissante_gr_dh_fr =
                            m_moyenne_glissante_gr_dh_fr + l_Queue[l_Queue.Length - l_i - 1];
                    }
                }
                else if (l_nbjour <= 36) //07 juillet
                {
                    m_nbh_occ_somme_fr = m_nbh_occ_somme_fr_j_1;
                    // l_i 1..24 reads T_Simul-1 down to T_Simul-24, the same day covered by the
                    // 0..23 form used elsewhere.
                    for (l_i = 1; l_i <= 24; l_i++)
                    {
                        m_nbh_occ_somme_fr = m_nbh_occ_somme_fr + m_Ind_Occ[l_debcenum - l_i];
                    }
                    m_moyenne_glissante_gr_dh_fr = m_moyenne_glissante_gr_dh_fr_j_1;
                    for (l_i = 0; l_i < 24; l_i++)
                    {
                        m_moyenne_glissante_gr_dh_fr =
                            m_moyenne_glissante_gr_dh_fr + l_Queue[l_Queue.Length - l_i - 1];
                    }
                }
                else if (l_nbjour <= 182) //03 juillet
                {
                    m_nbh_occ_somme_fr = m_nbh_occ_somme_fr_j_1;
                    for (l_i = 0; l_i < 24; l_i++)
                    {
                        // For l_i 0 to 23 this adds steps T_Simul-24 to T_Simul-1 and drops steps
                        // T_Simul-672 to T_Simul-649. T_Simul must be at least 672.
                        m_nbh_occ_somme_fr = m_nbh_occ_somme_fr + (m_Ind_Occ[l_debcenum + l_i - 24]
                                                                     - m_Ind_Occ[l_debcenum + l_i - (672)]);
                    }
                    m_moyenne_glissante_gr_dh_fr = m_moyenne_glissante_gr_dh_fr_j_1;
                    for (l_i = 0; l_i < 24; l_i++)
                    {
                        // As in heating, index l_i + 648 is the newest day and l_i the oldest of a
                        // full 672-entry queue.
                        m_moyenne_glissante_gr_dh_fr = m_moyenne_glissante_gr_dh_fr + (
                            l_Queue[l_i + (672 - 24)]
                            - l_Queue[l_i]
                            );
                    }
                }
            }
        }


        /// <summary>
        /// Calcul la moyenne glissante sur 28 jours des besoins utiles au pas de temps courant
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid(double[] aBesoinConsoFroid)
        {
            // From day of year 246 onward, the cooling raw-need mean is rebuilt on day 246 and
            // slides every later day. Unlike the heating version, it has no upper day limit and no
            // proposal gate.
            int l_numerojour, l_Count;
            int l_i;
            l_numerojour = Cadenceur.Jour_annee.Valeur;
            l_Count = Cadenceur.T_Simul.Valeur;
            if (l_numerojour >= 246)
            {
                if (l_numerojour == 246)
                {
                    m_moyenne_glissante_gr_bb_fr = 0.0;
                    double l_l_somme_bbchaud = 0.0;
                    m_somme_bbfroid_sur_le_28eme_jour_precedent = 0.0;
                    for (l_i = 0; l_i < 24; l_i++)
                    {
                        m_somme_bbfroid_sur_le_28eme_jour_precedent += aBesoinConsoFroid[l_i];
                    }
                    l_l_somme_bbchaud = m_somme_bbfroid_sur_le_28eme_jour_precedent;
                    for (l_i = 24; l_i < 672; l_i++)
                    {
                        l_l_somme_bbchaud = aBesoinConsoFroid[l_i] + l_l_somme_bbchaud;
                    }
                    // The mean was just set to 0, so += acts as an assignment: the result is the
                    // 672-hour sum over m_Agr × 672.
                    m_moyenne_glissante_gr_bb_fr += l_l_somme_bbchaud / (m_Agr * 672);
                }
                else
                {
                    m_moyenne_glissante_gr_bb_fr = m_moyenne_glissante_gr_bb_fr_j_1;
                    double l_m_temporaire = 0.0;
                    for (l_i = 0; l_i < 24; l_i++)
                    {
                        l_m_temporaire += aBesoinConsoFroid[24 * (28 - 1) + l_i];
                    }
                    l_m_temporaire = l_m_temporaire - m_somme_bbfroid_sur_le_28eme_jour_precedent;
                    // Slide: the newest day (entries 648..671) minus the oldest day stored on the
                    // previous call, divided by m_Agr × 672 in one step.
                    m_moyenne_glissante_gr_bb_fr = m_moyenne_glissante_gr_bb_fr + (l_m_temporaire / (m_Agr * 672));
                    m_somme_bbfroid_sur_le_28eme_jour_precedent = 0.0;
                    for (l_i = 0; l_i < 24; l_i++)
                    {
                        m_somme_bbfroid_sur_le_28eme_jour_precedent += aBesoinConsoFroid[l_i];
                    }
                }
            }
        }
        /// <summary>
        /// Calcul la moyenne glissante sur 28 jours des besoins utiles au pas de temps courant
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid_en_mode_ThB()
        {
            // Feeds the cooling mean from the crossed cooling queue; the ThC variant below uses
            // the primary-system cooling queue instead.
            Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid(m_Phi_crois_froid_28jprec.ToArray());
        }
        /// <summary>
        /// Calcul la moyenne glissante sur 28 jours des besoins utiles au pas de temps courant
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid_en_mode_ThC()
        {
            Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid(m_Phi_sys_prim_froid_28jprec.ToArray());
        }

        /// <summary>
        /// Initialisation des parametres avant le prochain pas de temps
        /// </summary>
        protected void Init_Pas_de_Temps() //Macro COMETH_Saison_Groupe_init_pas_de_temps
        {
            // Shifting both windows moves last step's proposal to index 6 and puts a fresh 0 at
            // index 7 for the delegate to overwrite.
            m_Aut_ch_pro.RemoveAt(0);
            m_Aut_ch_pro.Add(0);
            m_Aut_fr_pro.RemoveAt(0);
            m_Aut_fr_pro.Add(0);

            // Snapshots the current sums and means as _j_1 so that this step's update builds on
            // the previous step's results.
            m_nbh_occ_somme_ch_j_1 = m_nbh_occ_somme_ch;
            m_nbh_occ_somme_fr_j_1 = m_nbh_occ_somme_fr;
            m_moyenne_glissante_gr_dh_ch_j_1 = m_moyenne_glissante_gr_dh_ch;
            m_moyenne_glissante_gr_bb_ch_j_1 = m_moyenne_glissante_gr_bb_ch;
            m_moyenne_glissante_gr_dh_fr_j_1 = m_moyenne_glissante_gr_dh_fr;
            m_moyenne_glissante_gr_bb_fr_j_1 = m_moyenne_glissante_gr_bb_fr;
            // Stop and restart days are recorded as the previous day of year. If Aut_Ch_Eff went
            // from 1 to 0 and today is day 120, m_jour_arret_ch becomes 119.
            if (m_Aut_Ch_Eff_j_1 == 1 && m_Aut_Ch_Eff == 0)
                m_jour_arret_ch = Cadenceur.Jour_annee.Valeur - 1;
            else if (m_Aut_Ch_Eff_j_1 == 0 && m_Aut_Ch_Eff == 1)
                m_jour_redemmarage_ch = Cadenceur.Jour_annee.Valeur - 1;
        }

        /// <summary>
        /// Action lancée au début de chaque pas de temps
        /// </summary>
        public void Run()
        {
            // Order matters: Init_Pas_de_Temps must shift the windows and take the snapshots
            // before the delegate computes the new index 7 proposals that the season mapping and
            // the events read.
            Init_Pas_de_Temps();
            Calcul_Moyenne_Glissante();

            // Maps the two current proposals to a season; values other than 0 and 1 leave the
            // previous season in place.
            if (m_Aut_ch_pro[7] == 1 && m_Aut_fr_pro[7] == 0)
                m_saison_propre_au_groupe = E_Saison.Chauffage_Sans_Refroidissement;
            else if (m_Aut_ch_pro[7] == 0 && m_Aut_fr_pro[7] == 0)
                m_saison_propre_au_groupe = E_Saison.MiSaison;
            else if (m_Aut_ch_pro[7] == 0 && m_Aut_fr_pro[7] == 1)
                m_saison_propre_au_groupe = E_Saison.Refroidissement;
            else if (m_Aut_ch_pro[7] == 1 && m_Aut_fr_pro[7] == 1)
                m_saison_propre_au_groupe = E_Saison.Chauffage_Avec_Refroidissement;

            // Both events need a subscriber when Run is called; TestOnNullEvent can attach empty
            // ones.
            OnCalculSaison_Chaud(m_Aut_ch_pro[7], m_Id_Groupe);

            // Groups with m_Is_Climatise 0 send 0 for cooling whatever the proposal, while the
            // season above still uses the unmultiplied proposal.
            OnCalculSaison_Froid(m_Aut_fr_pro[7] * m_Is_Climatise, m_Id_Groupe);
        }

        /// <summary>
        /// Calcul en mode Thbce des moyennes glissantes, pour le chaud et le froid
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Th_B()
        {
            // Pour le chauffage
            // Les degres heures
            Calcul_Moyenne_Glissante_Gr_DegresHeures_Chaud();
            // Les besoins brut
            Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Chaud(m_Phi_crois_chaud_28jprec.ToArray());
            // Le calcul des autorisations
            Calcul_Autorisation_Gr_Ch();

            // Pour le froid
            //Les degres heures
            Calcul_Moyenne_Glissante_Gr_DegresHeures_Froid();
            // Les besoins bruts
            Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid(m_Phi_crois_froid_28jprec.ToArray());
            // Le calcul des autorisations
            Calcul_Autorisation_Gr_Fr();
        }
        /// <summary>
        /// Calcul en mode ThE des moyennes glissantes, pour le chaud et le froid
        /// </summary>
        protected void Calcul_Moyenne_Glissante_Th_E()
        {
            // The E modes compute no averages: the heating proposal is 0 and cooling 1, so Run
            // sets Refroidissement.
            m_Aut_ch_pro[7] = 0;
            m_Aut_fr_pro[7] = 1;
        }
        /// <summary>
        /// Run reads m_Aut_ch_pro[7] and m_Aut_fr_pro[7] after the delegate. In the Th_B path these
        /// two methods are the only calls that can change them from the 0 placed by
        /// Init_Pas_de_Temps.
        /// </summary>
        abstract protected void Calcul_Autorisation_Gr_Ch();
        abstract protected void Calcul_Autorisation_Gr_Fr();
        /// <summary>
        /// Bound by Init_Mode_Simu for modes C and D_CE1.
        /// </summary>
        abstract protected void Calcul_Moyenne_Glissante_Th_C();
        #endregion METHODES





        #region TEST
        /// <summary>
        /// Attaches the empty handlers below only when an event has no subscriber, so Run can raise
        /// both events without a NullReferenceException.
        /// </summary>
        internal void TestOnNullEvent()
        {
            if (OnCalculSaison_Chaud == null)
            {
                OnCalculSaison_Chaud += COMETH_Saison_Groupe_OnCalculSaison_Chaud;
            }
            if (OnCalculSaison_Froid == null)
            {
                OnCalculSaison_Froid += COMETH_Saison_Groupe_OnCalculSaison_Froid;
            }
        }

        /// <summary>
        /// Does nothing; it only gives OnCalculSaison_Chaud a target.
        /// </summary>
        protected void COMETH_Saison_Groupe_OnCalculSaison_Chaud(int aAutorisation, int aId_Groupe)
        {

        }

        /// <summary>
        /// Does nothing; it only gives OnCalculSaison_Froid a target.
        /// </summary>
        protected void COMETH_Saison_Groupe_OnCalculSaison_Froid(int aAutorisation, int aId_Groupe)
        {

        }

        #endregion TEST

        #region Delegates

        /// <summary>
        /// Déclaration de méthode
        ///     Void Nom_Methode
        /// </summary>
        protected delegate void D_Calcul_Moyenne_Glissante();

        #endregion Delegates
    }
}
