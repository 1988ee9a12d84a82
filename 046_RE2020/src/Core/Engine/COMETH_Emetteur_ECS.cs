/*
 * Computes one emitter's hourly hot water draw and, when a greywater recovery device is attached,
 * the greywater flow sent to it. Copy loads the inputs from a NORBEMEX_Emetteur_ECS. Each hour,
 * Calcul_EauxGrises sizes the greywater flow from V40_h and the bath/shower shares. It then drives
 * Evacuation_eg through its loss, exchanger, draw-time and pump steps. Calcul_Besoins_ECS picks
 * one of four formulas by recovery position to turn the useful volume into the volume drawn at
 * Theta_ec and the energies m_qw and m_qw_brut. The shares in Calcul_Besoins_ECS divide by the
 * double totals that Calcul_EauxGrises fills from the integer counts.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    internal class COMETH_Emetteur_ECS : COMETH_Objet, IMoteur_Emetteur_ECS
    {
        #region Implementation IMoteur_Emetteur_ECS

        public double[] V40_h
        {
            get { return m_v40_h; }
            set { m_v40_h = value; }
        }

        public double Theta_ec
        {
            get { return m_theta_ec; }
            set { m_theta_ec = value; }
        }

        public double Agr_em_e
        {
            get { return m_agr_em_e; }
            set { m_agr_em_e = value; }
        }

        public double Corr_em_e
        {
            get { return m_corr_em_e; }
            set { m_corr_em_e = value; }
        }

        public double[,] Index_semaine_ecs
        {
            get { return m_index_semaine_ecs; }
            set { m_index_semaine_ecs = value; }
        }

        public double[] Index_generation_ecs
        {
            get { return m_index_generation_ecs; }
            set { m_index_generation_ecs = value; }
        }

        public double Rat_douches_bains
        {
            get { return m_rat_douches_bains; }
            set { m_rat_douches_bains = value; }
        }

        public int Nb_douches_bains_relies
        {
            get { return m_nb_douches_bains_relies; }
            set { m_nb_douches_bains_relies = value; }
        }

        public int Nb_douches_bains_non_relies
        {
            get { return m_nb_douches_bains_non_relies; }
            set { m_nb_douches_bains_non_relies = value; }
        }

        public int Nb_total_douches_bains
        {
            get { return m_nb_total_douches_bains; }
            set { m_nb_total_douches_bains = value; }
        }

        public COMETH_Recuperateur_EG Evacuation_eg
        {
            get { return m_evacuation_eg; }
            set { m_evacuation_eg = value; }
        }

        public double V_ec
        {
            get { return m_v_ec; }
            set { m_v_ec = value; }
        }

        /// <summary>
        /// Public property with an m_ prefix over the V_EC_u field; the Calcul_Besoins_ECS_*
        /// methods write the volume at Theta_ec through it and then copy it into V_ec.
        /// </summary>
        public double m_V_EC_u
        {
            get { return V_EC_u; }
            set { V_EC_u = value; }
        }

        /// <summary>
        /// Double copies of the integer counts, filled in Calcul_EauxGrises, so the share ratios
        /// divide as floating point: 2 relies and 1 non relie give 2/3 rather than integer 0.
        /// </summary>
        public double Nb_total_douches_bains_relies
        {
            get { return m_nb_total_douches_bains_relies; }
            set { m_nb_total_douches_bains_relies = value; }
        }

        public double Nb_total_douches_bains_non_relies
        {
            get { return m_nb_total_douches_bains_non_relies; }
            set { m_nb_total_douches_bains_non_relies = value; }
        }

        //Dans le cadre de l'élaboration des DPE "persos" (ex : mitigeur en aval du douches), il faut une v_uw_h moyenne annuelle.
        public double V_uw_h { get; set; }

        //Dans le cadre de l'élaboration des DPE "persos" (ex : mitigeur en aval du douches), il faut une qw moyenne annuelle.
        public double qw { get { return m_qw; } }

        //Dans le cadre de l'élaboration des DPE "persos" (ex : mitigeur en aval du douches), il faut également la consommation brute ECS (qw_brut) moyenne annuelle.
        public double qw_brut { get { return m_qw_brut; } }

        //Dans le cadre de l'élaboration des DPE "persos" (ex : mitigeur en aval du douches), il faut de récupérer également l'énergie de relevage calculée par RE2020.
        public double Q_relevage { get { return m_q_relevage; } }

        #endregion

        #region Variables locales

        /// <summary>
        /// Optional. When non-null, its positive V_uw_h_report is added to the hour's volume in
        /// Calcul_EauxGrises. In Calcul_Besoins_ECS it selects the no-recovery formula for the
        /// AmontBallon position.
        /// </summary>
        public COMETH_Assemblage_Ballon_Generique Assemblage_Ballon_Generique;
        /// <summary>
        /// Used when Evacuation_eg has no Echangeur: its Run result supplies Theta_prechauffee.
        /// Calcul_Besoins_ECS also reads its own Echangeur for the preheated temperature when
        /// Evacuation_eg has none.
        /// </summary>
        public COMETH_Distribution_Evacuation_EG_Intergroupe Distribution_Evacuation_EG_Intergroupe;
        /// <summary>
        /// Read only by Calcul_Besoins_ECS_AvecRecuperateur_BallonInst to rescale the bath/shower
        /// share of the volume.
        /// </summary>
        public double Theta_Wm_Ecs;

        private double[] m_v40_h;
        /// <summary>
        /// Hot water temperature in °C, 55 by default and replaced by SetThetaEC. Every conversion
        /// divides by Theta_ec minus the cold water temperature, so the two must differ.
        /// </summary>
        private double m_theta_ec = 55.0;
        private double m_agr_em_e;
        private double m_corr_em_e;
        private double[,] m_index_semaine_ecs;
        private double[] m_index_generation_ecs;
        private double m_rat_douches_bains;
        private int m_nb_douches_bains_relies;
        private int m_nb_douches_bains_non_relies;
        private int m_nb_total_douches_bains;
        /// <summary>
        /// Starts at 1 and is refreshed from Evacuation_eg.Nb_echangeurs each hour; it multiplies
        /// the per-draw volume when draws are counted.
        /// </summary>
        private int m_nb_echangeurs = 1;
        private COMETH_Recuperateur_EG m_evacuation_eg;

        //Variables locales
        private double m_theta_em = 40d;
        /// <summary>
        /// Of the defaults here, 480 l/h times 0.083 h gives 39.84 l per equivalent draw in
        /// Calcul_EauxGrises, and the 3 K drop puts the greywater at 40 − 3 = 37 °C.
        /// </summary>
        private double m_v_ec,//=V_ECS_h , déplacées
            m_theta_cw, //théta cold water (la temperature de l'eau froide des réseaux)
            m_theta_cw_prechauffee, //théta cold water préchauffée
            m_v_uw_rat_douches_bains_relies=0,
            m_v_uw_rat_douches_bains_non_relies=0,
            m_v_eg_u=0,  //volume eau grise induit  
            m_v_eg_recup_u=0, //volume eau grise induit dans circuit eg relié à la récupération
            m_v_eg_non_recup_u=0, //volume eau grise induit dans circuit eg non relié à la récupération
            m_theta_douches_bains=0,
            m_q_nominal_douches_bains = 480, //l/h Q nominal Douche ou Bains
            m_delta_theta_douches_bains = 3, //Delta T entre T_m et Teg pour un volume d'eau équivalent Douche ou Bain
            m_delta_t_nominal_douches_bains = 0.083, //heure continue de puisage pour un équivalent douche ou bain 2x5min
            m_q_effectif_moyen_relies, //q_eqdd_effectif_moyen
            m_q_effectif_moyen_non_relies, //q_eqdd_effectif_moyen
            m_q_eg_recup, //débit d'eau grise générée moyenné sur l'heure pour les circuits relies a la récup
            m_q_eg_non_recup; //débit d'eau grise générée moyenné sur l'heure pour les circuits non relies a la récup

        /// <summary>
        /// Calcul_EauxGrises sets it to 37 °C when the relies share is positive and to 0 otherwise.
        /// </summary>
        public double m_theta_eg = 0;  //Température de l'eau en sortie d'échangeur , utilisée par exemple pour le mitigateur ou le sèche-serviette

        /// <summary>
        /// Whole numbers from Math.Ceiling, or 0 when the matching share or the per-draw volume is
        /// zero.
        /// </summary>
        private double m_nb_puisages_eq_relies_douches_bains;
        private double m_nb_puisages_eq_non_relies_douches_bains;
        private double m_V_EM,
            V_EC_u,//=V_EC_eq_h
            m_V_EC_douches,
            m_nb_total_douches_bains_relies,
            m_nb_total_douches_bains_non_relies,
            m_qw;

        /// <summary>
        /// Equals m_qw divided by Corr_em_e; both use Theta_ec minus the unpreheated cold water
        /// temperature.
        /// </summary>
        public double m_qw_brut; //Consommation brute d'ECS, tenant compte du rendement e_em, sans prise en compte du R/S

        //Variable pour Calcul d'énergie d'ecs nécessaire au relevage des EG vers EU
        public double m_q_relevage; // en W, sur l'heure en cours
        #endregion

        #region Constructeurs

        /// <summary>
        /// Leaves parents and inputs unset and sizes Index_generation_ecs to the simulation length
        /// from Cadenceur.
        /// </summary>
        public COMETH_Emetteur_ECS()
        {
            V_uw_h = 0;
            Index_generation_ecs = new double[Cadenceur.Duree_Simul.Valeur];
        }

        /// <summary>
        /// Reaches the zone and building through the group, so the group must already have a
        /// ParentZone with a ParentBatiment; Calcul_EauxGrises later reads ParentGroupe.
        /// </summary>
        public COMETH_Emetteur_ECS(NORBEMEX_Emetteur_ECS aEmetteur_ECS, COMETH_Groupe aCOMETH_Groupe)
        {
            ParentGroupe = aCOMETH_Groupe;
            ParentZone = aCOMETH_Groupe.ParentZone;
            ParentBatiment = aCOMETH_Groupe.ParentZone.ParentBatiment;

            Copy(aEmetteur_ECS);
        }

        /// <summary>
        /// Arrays are assigned by reference. The recovery object, shower/bath counts and
        /// Index_semaine_ecs are taken only when the source has Evacuation_eg. Otherwise
        /// Nb_total_douches_bains stays 0 unless set through its property, and the later shares are
        /// then 0.
        /// </summary>
        public void Copy(NORBEMEX_Emetteur_ECS aEmetteur_ECS)
        {
            gh = aEmetteur_ECS.Index;
            V40_h = aEmetteur_ECS.V40_h;
            Corr_em_e = aEmetteur_ECS.Corr_em_e;
            Rat_douches_bains = aEmetteur_ECS.Rat_douches_bains;
            Index_generation_ecs = aEmetteur_ECS.Index_generation_ecs;
            Agr_em_e = aEmetteur_ECS.Agr_em_e;

            if (aEmetteur_ECS.Evacuation_eg != null)
            {
                // A new COMETH_Recuperateur_EG is created for this emitter and filled from the
                // source through Transfert_Data.
                Evacuation_eg = new COMETH_Recuperateur_EG();
                Evacuation_eg.Transfert_Data(aEmetteur_ECS.Evacuation_eg);
                Nb_douches_bains_relies = aEmetteur_ECS.Nb_douches_bains_relies;
                Nb_douches_bains_non_relies = aEmetteur_ECS.Nb_douches_bains_non_relies;
                Index_semaine_ecs = aEmetteur_ECS.Index_semaine_ecs;
                Nb_total_douches_bains = aEmetteur_ECS.Nb_total_douches_bains;
            }
        }
        #endregion

        #region Methodes implementees

        /// <summary>
        /// Does nothing without Evacuation_eg. Otherwise it fixes this hour's useful volume and
        /// splits the bath/shower part between linked and unlinked circuits. It converts each part
        /// into an hourly greywater flow and hands the recovered flow to Evacuation_eg, in steps
        /// chosen by the device position.
        /// </summary>
        public void Calcul_EauxGrises()
        {
            if (Evacuation_eg != null)
            {
                // The tank's carried-over volume is added to this hour's: report 20 l, V40_h 90 l
                // and Corr_em_e 1 give 110 l.
                if (Assemblage_Ballon_Generique != null && Assemblage_Ballon_Generique.V_uw_h_report > 0) //Ballon sous dimensionné au jour précédent
                {
                    V_uw_h = Assemblage_Ballon_Generique.V_uw_h_report + V40_h[Cadenceur.Htsmd.Valeur] * m_corr_em_e;
                }
                else
                {
                    V_uw_h = V40_h[Cadenceur.Htsmd.Valeur] * m_corr_em_e;
                }

                m_theta_cw = Climat.Teau.Valeur;
                // Falls back to cold water when there is no exchanger, it reports NaN, or it is
                // not warmer. After this test the preheated temperature is never below m_theta_cw
                // in this method.
                if (Evacuation_eg.Echangeur == null ||
                    double.IsNaN(Evacuation_eg.Echangeur.Theta_CW_prechauff) ||
                    Evacuation_eg.Echangeur.Theta_CW_prechauff <= m_theta_cw)
                {
                    m_theta_cw_prechauffee = m_theta_cw;
                }
                else
                {
                    m_theta_cw_prechauffee = Evacuation_eg.Echangeur.Theta_CW_prechauff;
                }

                // Clears the sources before this hour's AddSource; the AmontMitigeurs case clears
                // them again on each pass.
                Evacuation_eg.ResetSource();
                m_nb_echangeurs = Evacuation_eg.Nb_echangeurs;

                double temp_Theta_M_ecs = Theta_ec;
                double nb_total_WC = ParentGroupe.Emetteur_ECS_Collection.Count;
                Nb_total_douches_bains_relies = Nb_douches_bains_relies;
                Nb_total_douches_bains_non_relies = Nb_douches_bains_non_relies;
                // Example: Rat_douches_bains 0.6, 2 relies, 1 non relie and V_uw_h 90 l give 0.6 ×
                // 2/3 × 90 = 36 l relies, and 18 l non relies below. When Nb_total_douches_bains
                // is 0, both shares are 0.
                if (Nb_total_douches_bains > 0)
                {
                    m_v_uw_rat_douches_bains_relies = Rat_douches_bains * (Nb_total_douches_bains_relies / (Nb_total_douches_bains_relies + Nb_total_douches_bains_non_relies)) * V_uw_h;
                }
                else
                {
                    m_v_uw_rat_douches_bains_relies = 0;
                }

                if (Nb_total_douches_bains > 0)
                {
                    m_v_uw_rat_douches_bains_non_relies = Rat_douches_bains * (Nb_total_douches_bains_non_relies / (Nb_total_douches_bains_relies + Nb_total_douches_bains_non_relies)) * V_uw_h;
                }
                else
                {
                    m_v_uw_rat_douches_bains_non_relies = 0;
                }

                m_v_eg_u = V_uw_h;
                m_v_eg_recup_u = m_v_uw_rat_douches_bains_relies;
                m_v_eg_non_recup_u = m_v_uw_rat_douches_bains_non_relies;
                // m_v_eg_recup_u equals the relies share, so the ratio cancels: any positive share
                // gives 40 − 3 = 37 °C, and zero gives 0.
                if (m_v_eg_recup_u > 0)
                {
                    m_theta_douches_bains = m_v_uw_rat_douches_bains_relies * (m_theta_em - m_delta_theta_douches_bains) / m_v_eg_recup_u;
                }
                else
                {
                    m_theta_douches_bains = 0;
                }
                m_theta_eg = m_theta_douches_bains;

                //Calcul du Debit d'eau grise (l/h) lorsque le puisage des PDE est actif pendant une heure continue
                double var_q = m_q_nominal_douches_bains * m_delta_t_nominal_douches_bains;

                //Calcul du Debit d'eaux gris généré en l/h Lorsqu'il faut tirer l'eau jusqu'àla temp d'eau puisée souhaitée en amont de la récupératin
                //Calcul du nombre de Puisages
                if (var_q > 0)
                    m_nb_puisages_eq_relies_douches_bains = Math.Ceiling(m_v_uw_rat_douches_bains_relies / (var_q * m_nb_echangeurs));
                else
                    m_nb_puisages_eq_relies_douches_bains = 0;

                // Each count is ⌈share / (39.84 × m_nb_echangeurs)⌉. With one exchanger, 36 l
                // gives 1 draw and 100 l gives ⌈2.51⌉ = 3.
                if (var_q > 0)
                    m_nb_puisages_eq_non_relies_douches_bains = Math.Ceiling(m_v_uw_rat_douches_bains_non_relies / (var_q * m_nb_echangeurs));
                else
                    m_nb_puisages_eq_non_relies_douches_bains = 0;

                //Calcul Nb Puisages Effectif
                if (m_nb_puisages_eq_relies_douches_bains * m_delta_t_nominal_douches_bains > 0)
                    m_q_effectif_moyen_relies = m_v_uw_rat_douches_bains_relies / (m_nb_puisages_eq_relies_douches_bains * m_delta_t_nominal_douches_bains);
                else
                    m_q_effectif_moyen_relies = 0;

                // Mean flow while drawing is share / (draws × 0.083 h). For example, 100 l over 3
                // draws gives about 401.6 l/h, and 36 l over one draw about 433.7 l/h.
                if (m_nb_puisages_eq_non_relies_douches_bains * m_delta_t_nominal_douches_bains > 0)
                    m_q_effectif_moyen_non_relies = m_v_uw_rat_douches_bains_non_relies / (m_nb_puisages_eq_non_relies_douches_bains * m_delta_t_nominal_douches_bains);
                else
                    m_q_effectif_moyen_non_relies = 0;

                //Calcul d'eaux grises Equivalent pour le circuit Grise via Recupérateur
                if (m_nb_puisages_eq_relies_douches_bains <= 1)
                    m_q_eg_recup = m_q_effectif_moyen_relies;
                else
                {
                    // Several draws are combined with k = 0.8/√(n − 1): 3 draws at 401.6 l/h give
                    // 3 × 401.6 × 0.566 ≈ 681.5 l/h. One draw or fewer keeps the mean flow, and
                    // Math.Max keeps the root argument non-negative.
                    var k = 0.8 / Math.Sqrt(Math.Max(m_nb_puisages_eq_relies_douches_bains - 1, 0));
                    m_q_eg_recup = m_nb_puisages_eq_relies_douches_bains * m_q_effectif_moyen_relies * k;
                }


                if (m_nb_puisages_eq_non_relies_douches_bains <= 1)
                    m_q_eg_non_recup = m_q_effectif_moyen_non_relies;
                else
                {
                    var k = 0.8 / Math.Sqrt(Math.Max(m_nb_puisages_eq_non_relies_douches_bains - 1, 0));
                    m_q_eg_non_recup = m_nb_puisages_eq_non_relies_douches_bains * m_q_effectif_moyen_non_relies * k;
                }

                double q;
                q = 0;

                // NaN or negative flows are forced to 0 before they reach Evacuation_eg or the
                // AmontMitigeurs iteration.
                if (double.IsNaN(m_q_eg_recup) || m_q_eg_recup < 0)
                {
                    m_q_eg_recup = 0;
                }
                if (double.IsNaN(m_q_eg_non_recup) || m_q_eg_non_recup < 0)
                {
                    m_q_eg_non_recup = 0;
                }

                switch (Evacuation_eg.Position_recuperateur)
                {
                    // Total flow is the unscaled sum of both circuits; without an exchanger, the
                    // intergroup preheated temperature is capped at 25 °C.
                    case E_Position_Recuperateur.AmontMitigeursBallon:
                        //la formule semble intégrer le fait qu'une partie redescend à Theta_Ml mais qu'un débit Qeg en plus doit y être ajouté
                        q = m_q_eg_recup + m_q_eg_non_recup;
                        Evacuation_eg.AddSource(m_theta_eg, m_q_eg_recup, q, m_v_uw_rat_douches_bains_relies, Nb_total_douches_bains_relies);
                        Evacuation_eg.Calcul_pertes_thermiques_en_amont();
                        if (Evacuation_eg.Echangeur != null)
                        {
                            Evacuation_eg.TransmetVersEchangeur();
                        }
                        else
                        {
                            Distribution_Evacuation_EG_Intergroupe.Run();
                            Evacuation_eg.Theta_prechauffee = Distribution_Evacuation_EG_Intergroupe.Theta_prechauffee;
                            Evacuation_eg.Theta_prechauffee = Math.Min(Evacuation_eg.Theta_prechauffee, 25);
                        }
                        Evacuation_eg.Calcul_pertes_thermiques_en_aval();
                        Evacuation_eg.Calcul_Temps_moyen_puisage_par_heure_relies();
                        Evacuation_eg.Calcul_energie_consommee_pompe_de_relevage();

                        break;
                    // Both the total flow and V_ec are scaled to Theta_ec: with cold water at 10
                    // °C and Theta_ec at 55 °C the factor is 30/45, so 90 l becomes 60 l. The
                    // intergroup temperature is not capped in this case.
                    case E_Position_Recuperateur.AmontBallon:
                        //la formule semble intégrer le fait qu'une partie redescend à Theta_Ml mais qu'un débit Qeg en plus doit y être ajouté
                        q = m_q_eg_recup + m_q_eg_non_recup;
                        q *= (m_theta_em - m_theta_cw) / (temp_Theta_M_ecs - m_theta_cw);
                        V_ec = m_v_eg_u;
                        V_ec *= (m_theta_em - m_theta_cw) / (temp_Theta_M_ecs - m_theta_cw);

                        Evacuation_eg.AddSource(m_theta_eg, m_q_eg_recup, q, m_v_uw_rat_douches_bains_relies, Nb_total_douches_bains_relies);
                        Evacuation_eg.Calcul_pertes_thermiques_en_amont();
                        if (Evacuation_eg.Echangeur != null)
                        {
                            Evacuation_eg.TransmetVersEchangeur();
                        }
                        else
                        {
                            Distribution_Evacuation_EG_Intergroupe.Run();
                            Evacuation_eg.Theta_prechauffee = Distribution_Evacuation_EG_Intergroupe.Theta_prechauffee;
                        }
                        Evacuation_eg.Calcul_pertes_thermiques_en_aval();
                        Evacuation_eg.Calcul_Temps_moyen_puisage_par_heure_relies();
                        Evacuation_eg.Calcul_energie_consommee_pompe_de_relevage();


                        break;
                    // Iterates because q depends on the preheated temperature that Evacuation_eg
                    // derives from q. It starts from cold water and repeats until q changes by at
                    // most 5 % between passes, or until 1001 passes have run.
                    case E_Position_Recuperateur.AmontMitigeurs:
                        int iteration = 0;
                        int n_max_iteration = 1000;
                        double theta_prae = m_theta_cw;
                        double q_precedent = 0d;
                        q = m_q_eg_recup * ((m_theta_em - theta_prae) / (temp_Theta_M_ecs - theta_prae));
                        // A zero first estimate skips the loop, whose test divides by q; no source
                        // is then added this hour.
                        if (q != 0)
                        {
                            // With q_precedent at 0, the first test gives 1 > 0.05, so at least
                            // one pass runs.
                            while (iteration <= n_max_iteration && (Math.Abs(q - q_precedent) / q) > 0.05)
                            {
                                q_precedent = q;

                                Evacuation_eg.ResetSource();

                                Evacuation_eg.AddSource(m_theta_eg, m_q_eg_recup, q, m_v_uw_rat_douches_bains_relies, Nb_total_douches_bains_relies);
                                Evacuation_eg.Calcul_pertes_thermiques_en_amont();
                                if (Evacuation_eg.Echangeur != null)
                                {
                                    Evacuation_eg.TransmetVersEchangeur();
                                }
                                else
                                {
                                    Distribution_Evacuation_EG_Intergroupe.Run();
                                    Evacuation_eg.Theta_prechauffee = Distribution_Evacuation_EG_Intergroupe.Theta_prechauffee;
                                    Evacuation_eg.Theta_prechauffee = Math.Min(Evacuation_eg.Theta_prechauffee, 25);
                                    theta_prae = Evacuation_eg.Theta_prechauffee;
                                }
                                Evacuation_eg.Calcul_pertes_thermiques_en_aval();
                                Evacuation_eg.Calcul_Temps_moyen_puisage_par_heure_relies();
                                Evacuation_eg.Calcul_energie_consommee_pompe_de_relevage();
                                // With an exchanger, theta_prae is read only after the downstream
                                // steps; without one, it was already taken from the capped
                                // intergroup value.
                                if (Evacuation_eg.Echangeur != null)
                                {
                                    theta_prae = Evacuation_eg.Echangeur.Theta_CW_prechauff;
                                }
                                q = m_q_eg_recup * ((m_theta_em - theta_prae) / (temp_Theta_M_ecs - theta_prae));
                                iteration++;
                            }//boucle convergence du calculte Q eq grise méthode ECS sans Wecs, stratégie Recup juste avant Ballon (ou juste avant Mitigeur)
                        }


                        break;
                }

                temp_Theta_M_ecs = Theta_ec;
            }//fin "s'il y a une récuoération"
        }

        #region CalculsCommunsBesoinsECSParBouquet

        /// <summary>
        /// Sets this hour's useful volume and shares, then picks the conversion by recovery
        /// position; without Evacuation_eg it uses the no-recovery formula. No carried-over tank
        /// volume is added here.
        /// </summary>
        public void Calcul_Besoins_ECS()
        {
            int htsmd = Cadenceur.Htsmd.Valeur;
            m_theta_cw = Climat.Teau.Valeur;
            // When neither exchanger exists, m_theta_cw_prechauffee keeps the value it already
            // holds, such as the one set in Calcul_EauxGrises.
            if (Evacuation_eg != null && Evacuation_eg.Echangeur != null)
            {
                m_theta_cw_prechauffee = Evacuation_eg.Echangeur.Theta_CW_prechauff;
            }
            else if (Distribution_Evacuation_EG_Intergroupe != null && Distribution_Evacuation_EG_Intergroupe.Echangeur != null)
            {
                m_theta_cw_prechauffee = Distribution_Evacuation_EG_Intergroupe.Echangeur.Theta_CW_prechauff;
            }
            V_uw_h = V40_h[htsmd] * m_corr_em_e;
            //avec la répartition par douche Bain                
            if (Nb_total_douches_bains > 0)
            {
                // The shares read the double totals, which only Calcul_EauxGrises or their setters
                // fill.
                m_v_uw_rat_douches_bains_relies = Rat_douches_bains * (Nb_total_douches_bains_relies / (Nb_total_douches_bains_relies + Nb_total_douches_bains_non_relies)) * V_uw_h;
            }
            else
            {
                m_v_uw_rat_douches_bains_relies = 0;
            }

            if (Nb_total_douches_bains > 0)
            {
                m_v_uw_rat_douches_bains_non_relies = Rat_douches_bains * (Nb_total_douches_bains_non_relies / (Nb_total_douches_bains_relies + Nb_total_douches_bains_non_relies)) * V_uw_h;
            }
            else
            {
                m_v_uw_rat_douches_bains_non_relies = 0;
            }


            if (Evacuation_eg != null)
            {
                switch (Evacuation_eg.Position_recuperateur)
                {
                    case E_Position_Recuperateur.AmontMitigeursBallon:
                        Calcul_Besoins_ECS_AvecRecuperateur();
                        break;

                    case E_Position_Recuperateur.AmontBallon:
                        if (Assemblage_Ballon_Generique != null)
                        {
                            Calcul_Besoins_ECS_SansRecuperateur();//Ballon sous dimensionné         
                        }
                        else //instantané raccordé au ballon
                        {
                            Calcul_Besoins_ECS_AvecRecuperateur_BallonInst();
                        }
                        break;

                    case E_Position_Recuperateur.AmontMitigeurs:
                        Calcul_Besoins_ECS_AvecRecuperateurAmontMitigeur();
                        break;
                }
            }
            else
            {
                Calcul_Besoins_ECS_SansRecuperateur();
            }
        }
        #endregion



        /// <summary>
        /// Example: V_uw_h 90 l, cold water 10 °C and Theta_ec 55 °C give 90 × 30/45 = 60 l and
        /// m_qw = 1.160674 × 60 × 45 ≈ 3133.8. m_qw_brut divides by Corr_em_e, so that value must
        /// not be 0.
        /// </summary>
        public void Calcul_Besoins_ECS_SansRecuperateur()
        {
            m_V_EC_u = V_uw_h * ((m_theta_em - m_theta_cw) / (Theta_ec - m_theta_cw));
            V_ec = m_V_EC_u;
            m_qw = 1.160674 * V_ec * (Theta_ec - m_theta_cw);
            m_qw_brut = 1.160674 * V_ec * (1 / m_corr_em_e) * (Theta_ec - m_theta_cw);
        }

        /// <summary>
        /// Preheating shrinks only the volume: preheated water at 20 °C turns 90 l into 90 × 20/35
        /// ≈ 51.4 l. The energies still use Theta_ec minus the unpreheated cold water temperature.
        /// </summary>
        public void Calcul_Besoins_ECS_AvecRecuperateur()
        {
            m_V_EC_u = V_uw_h * (m_theta_em - m_theta_cw_prechauffee) / (Theta_ec - m_theta_cw_prechauffee);
            V_ec = m_V_EC_u;
            m_qw = 1.160674 * V_ec * (Theta_ec - m_theta_cw);
            m_qw_brut = 1.160674 * V_ec * (1 / m_corr_em_e) * (Theta_ec - m_theta_cw);
        }

        /// <summary>
        /// Only the relies share uses preheated water; the non relies share is converted with plain
        /// cold water and the two volumes are added.
        /// </summary>
        public void Calcul_Besoins_ECS_AvecRecuperateurAmontMitigeur()
        {
            m_V_EC_u = m_v_uw_rat_douches_bains_relies * (m_theta_em - m_theta_cw_prechauffee) / (Theta_ec - m_theta_cw_prechauffee);
            m_V_EC_u += m_v_uw_rat_douches_bains_non_relies * (m_theta_em - m_theta_cw) / (Theta_ec - m_theta_cw); //On a pas de cw préchauffée sur le non relié
            V_ec = m_V_EC_u;
            m_qw = 1.160674 * V_ec * (Theta_ec - m_theta_cw);
            m_qw_brut = 1.160674 * V_ec * (1 / m_corr_em_e) * (Theta_ec - m_theta_cw);
        }

        /// <summary>
        /// The Rat_douches_bains part is converted with cold water, then scaled by (Theta_Wm_Ecs −
        /// preheated)/(Theta_Wm_Ecs − cold); the rest is converted unchanged. With 40, 20 and 10 °C
        /// the first part is scaled by 20/30.
        /// </summary>
        public void Calcul_Besoins_ECS_AvecRecuperateur_BallonInst()
        {
            m_V_EC_u = Rat_douches_bains * V_uw_h * (m_theta_em - m_theta_cw) / (Theta_ec - m_theta_cw);
            m_V_EC_u *= (Theta_Wm_Ecs - m_theta_cw_prechauffee) / (Theta_Wm_Ecs - m_theta_cw);
            m_V_EC_u +=( 1-Rat_douches_bains)* V_uw_h * (m_theta_em - m_theta_cw) / (Theta_ec - m_theta_cw);
            V_ec = m_V_EC_u;
            m_qw = 1.160674 * V_ec * (Theta_ec - m_theta_cw);
            m_qw_brut = 1.160674 * V_ec * (1 / m_corr_em_e) * (Theta_ec - m_theta_cw);
        }

        #endregion

        /// <summary>
        /// Handler-shaped signature; it only replaces Theta_ec for later calculations, and the
        /// sender is ignored.
        /// </summary>
        public void SetThetaEC(object sender, double aTheta)
        {
            Theta_ec = aTheta;
        }
    }
}
