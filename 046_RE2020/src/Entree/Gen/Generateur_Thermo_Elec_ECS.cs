/*
 * Computes, hour by hour, what an electrically driven thermodynamic generator delivers and
 * consumes for the ECS service. Initialise must run first. It reads the input record once and
 * fixes the cycling, auxiliary-rate and temperature-limit parameters. It builds the COP and
 * full-load absorbed-power matrices for the declared source type and points the part-load delegate
 * at the single- or double-service routine. Each Run_Ecs call resets working values, then either
 * sets an idle state or runs the base-class full-load interpolation followed by the chosen
 * part-load routine, and finally publishes outputs and the consumption record. The steps pass
 * results through shared fields, so their order matters.
 */
using System ;

using RE2020.Extensions ;


namespace RE2020.Entree.Gen
{
    using COMETH.Extensions.Interfaces_Extension.Enums.Generateur;

    using static RE2020.Extensions.Enums ;
    using static RE2020.Extensions.Outils_Prepro_Generateur ;

    internal class Generateur_Thermo_Elec_ECS : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_ECS
    {
        //En attendant un support par les DLL d'E/S
        internal static readonly double Taux_ChEcs_Default = 0.02 ;
        /// <summary>
        /// Taux_Correction multiplies a Justifiee input rate by 1.1 (e.g. 0.03 becomes 0.033); a
        /// Defaut status uses Taux_ChEcs_Default (0.02) instead.
        /// </summary>
        internal static readonly double Taux_Correction    = 1.1 ;


        //Ci-dessous liste les paramètres de l'espt_XML_Generateur_Interf
        private const   double Cpa                       = 1006 ;
        /// <summary>
        /// Deq and Dfou0 are copied into the properties of the same names and enter only the
        /// cycling term m_Pcompma, as the ratio Deq/Dfou0 = 0.5/26.
        /// </summary>
        private const   double Deq_conventionnel         = 0.5 ;
        private const   double Dfou0_conventionnel       = 26 ;
        /// <summary>
        /// With cycles, Defaut gives LRcontmin 0.4 and CCP_LRcontmin 1; Justifiee adds 0.05 to the
        /// input ratio and multiplies the input coefficient by 0.9, so 0.3 and 0.8 become 0.35 and
        /// 0.72.
        /// </summary>
        private const   double LRContMin_Elec_Default    = 0.4 ;
        private const   double CCP_LRContMin_Elec_Default = 1 ;
        private const   double LRContMin_Correction      = 0.05 ;
        private const   double CcpLRContMin_Correction   = 0.9 ;
        /// <summary>
        /// One COP cap per source type, each passed only to the matrix builder of that type; the
        /// Sol_Eau branch passes none of them.
        /// </summary>
        private const double COP_util_max_air_eau_Ecs    = 2.7 ;
        private const double COP_util_max_air_extrait_eau_Ecs    = 3.2 ;
        private const double COP_util_max_air_ambiant_eau_Ecs    = 3.1 ;
        private const double COP_util_max_eau_de_nappe_eau_Ecs   = 3.7 ;
        private const double COP_util_max_eau_glycolee_eau_Ecs   = 3.7 ;

        /// <summary>
        /// Auxiliary power at the nominal point, Taux × Pabs_Nom, fixed by
        /// Convert_Donnees_Generateur; the per-call m_Paux is scaled from it in the finalisation
        /// step.
        /// </summary>
        private double m_Paux_Ecs ;

        private delegate void D_Calcul_Performance_Charge_Partielle(double aRat_puiDispo) ;
        /// <summary>
        /// Stays null until Initialise assigns it, so Calcul_Differencie, and through it Run_Ecs,
        /// throws if Initialise has not been called.
        /// </summary>
        private D_Calcul_Performance_Charge_Partielle Calcul_Performance_Charge_Partielle ;// devient un delegate en fonction du type de generateur

        /// <summary>
        /// Intermediate results of the single-service part-load routine, kept as fields so they can
        /// be read after a call.
        /// </summary>
        protected double m_Pcomp_LRcontmin   = 0 ;
        protected double m_LR_cycl           = 0 ;
        protected double m_CCP_LRcontmin_net = 0 ;
        protected double m_COP_LR_net        = 0 ;
        protected double m_COP_pc_net        = 0 ;


        public Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies() ;
        }

        ~Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = null ;
        }

        /// <summary>
        /// Forced to Sans_Cycles when Statut_Fonct_Part is 0, whatever compressor mode the input
        /// declares.
        /// </summary>
        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        /// <summary>
        /// Equals 1 when the compressor runs without cycles; with that value every load ratio below
        /// 1 takes the cyclic branch of the single-service routine.
        /// </summary>
        private double LRcontmin         { get; set; }

        private double CCP_LRcontmin     { get; set; }
        private double Deq               { get; set; }
        private double Dfou0             { get; set; }
        public double  Paux_Ecs { get { return m_Paux_Ecs ; } set { m_Paux_Ecs = value ; } }

        #region MoteurObject_Generateur BAse non virtuelle privée

        /// <summary>
        /// Reads pData, which must be non-null, and derives every parameter that stays fixed across
        /// hours. An unknown status or source type throws rather than leaving fields unset.
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            m_Id   = pData.Index ;
            m_Name = pData.Name ;

            Deq   = Deq_conventionnel ;
            Dfou0 = Dfou0_conventionnel ;

            if(pData.Statut_Fonct_Part == 0)
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Sans_Cycles ;
            else
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur ;


            // Only the Avec_Cycles mode reads the continuous-operation status; any other mode gets
            // LRcontmin and CCP_LRcontmin of 1.
            if(Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Avec_Cycles)
            {
                if(pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
                {
                    LRcontmin     = LRContMin_Elec_Default ;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default ;
                }
                else if(pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Justifiee)
                {
                    LRcontmin     = pData.LRcontmin + LRContMin_Correction ;
                    CCP_LRcontmin = pData.CCP_LRcontmin * CcpLRContMin_Correction ;
                }
                else if(pData.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Certifiee)
                {
                    LRcontmin     = pData.LRcontmin ;
                    CCP_LRcontmin = pData.CCP_LRcontmin ;
                }
                else
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2") ;
            }
            else
            {
                LRcontmin     = 1 ;
                CCP_LRcontmin = 1 ;
            }


            // Taux then sets the nominal auxiliary power at the end of this method, for example
            // 0.022 × 2 kW absorbed = 0.044 kW.
            if(pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
            {
                //Default
                Taux = Taux_ChEcs_Default ;
            }
            else if(pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Justifiee)
                Taux = pData.Taux * Taux_Correction ;
            else if(pData.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Certifiee)
                Taux = pData.Taux ;
            else
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2") ;



            // These three values drive the out-of-range test in Run_Ecs that switches the
            // generator to idle.
            Theta_Max_Av = pData.Theta_Max_Av_Ecs ;

            Theta_Min_Am = pData.Theta_Min_Am_Ecs ;

            Lim_Theta = pData.Lim_Theta_Ecs ;

            // Each branch makes the builder fill the upstream and downstream temperature grids and
            // the two matrices through ref, then reads the nominal point from them.
            if(pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Air_Exterieur_Eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs(pData.Name,
                                                          (int)pData.Statut_Donnee_Ecs,
                                                          (int)pData.Statut_Val_Pivot_Ecs,
                                                          pData.Val_Pabs_Ecs,
                                                          pData.Val_Cop_Ecs,
                                                          COP_util_max_air_eau_Ecs,
                                                          pData.Pabs_Ecs,
                                                          pData.Performance_Ecs,
                                                          pData.COR_Ecs,
                                                          ref m_Val_Theta_Amont,
                                                          ref m_Val_Theta_Aval,
                                                          ref m_Matrice_Performances,
                                                          ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                                                          (int)pData.Theta_Aval_Air_Eau_Ecs,
                                                          (int)pData.Theta_Amont_Air_Eau_Ecs) ;
                // The nominal point is row 4 of both matrices; the column is 2 here and for
                // Air_Ambiant_Eau, 1 for nappe and glycol, 3 for air extrait. Nominal output is
                // absorbed power times COP at that cell, e.g. 2 × 3 = 6.
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] ;
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] *
                             m_Matrice_Performances[4, 2] ;
            }
            else if(pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Eau_de_nappe_Eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ecs(pData.Name,
                                                         (int)pData.Statut_Donnee_Ecs,
                                                         (int)pData.Statut_Val_Pivot_Ecs,
                                                         pData.Val_Pabs_Ecs,
                                                         pData.Val_Cop_Ecs,
                                                         COP_util_max_eau_de_nappe_eau_Ecs,
                                                         pData.Pabs_Ecs,
                                                         pData.Performance_Ecs,
                                                         pData.COR_Ecs,
                                                         ref m_Val_Theta_Amont,
                                                         ref m_Val_Theta_Aval,
                                                         ref m_Matrice_Performances,
                                                         ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                                                         (int)pData.Theta_Aval_Eau_De_Nappe_Eau_Ecs,
                                                         (int)pData.Theta_Amont_Eau_De_Nappe_Eau_Ecs) ;
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] ;
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] *
                             m_Matrice_Performances[4, 1] ;
            }
            else if(pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Eau_Glycol_Eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ecs(pData.Name,
                                                         (int)pData.Statut_Donnee_Ecs,
                                                         (int)pData.Statut_Val_Pivot_Ecs,
                                                         pData.Val_Pabs_Ecs,
                                                         pData.Val_Cop_Ecs,
                                                         COP_util_max_eau_glycolee_eau_Ecs,
                                                         pData.Pabs_Ecs,
                                                         pData.Performance_Ecs,
                                                         pData.COR_Ecs,
                                                         ref m_Val_Theta_Amont,
                                                         ref m_Val_Theta_Aval,
                                                         ref m_Matrice_Performances,
                                                         ref m_Matrice_Puissance_Absorbee_Pleine_Charge) ;
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] ;
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] *
                             m_Matrice_Performances[4, 1] ;
            }
            else if(pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Sol_Eau)
            {
                // Sol_Eau uses the statically imported builder, which returns the nominal absorbed
                // power and nominal output through the two ref locals instead of a single matrix
                // cell.
                var Tab = new int[]{ 4, 2 } ;
                double aPabs_Nom_tot = 0 ;
                double apn_add = 0 ;
                Create_Matrices_sol_eau_Ecs(pData.Name,
                                            (int)pData.Statut_Donnee_Ecs,
                                            (int)pData.Statut_Val_Pivot_Ecs,
                                            Tab,
                                            pData.Pabs_Ecs,
                                            ref aPabs_Nom_tot,
                                            (int)pData.Theta_Aval_Sol_Eau_Ecs,
                                            (int)pData.Theta_Amont_Sol_Eau_Ecs,
                                            pData.Performance_Ecs,
                                            ref  m_Matrice_Performances,
                                            ref m_Val_Theta_Amont,
                                            ref m_Val_Theta_Aval,
                                            pData.COR_Ecs,
                                            ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                                            pData.Val_Pabs_Ecs,
                                            pData.Val_Cop_Ecs,
                                            3,
                                            ref apn_add) ;
                Pn_Gen_Ecs = apn_add ;
                Pabs_Nom   = aPabs_Nom_tot ;
            }
            else if(pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Air_Extrait_Eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_extrait_eau_Ecs(pData.Name,
                                                        (int)pData.Statut_Donnee_Ecs,
                                                        (int)pData.Statut_Val_Pivot_Ecs,
                                                        pData.Val_Pabs_Ecs,
                                                        pData.Val_Cop_Ecs,
                                                        COP_util_max_air_extrait_eau_Ecs,
                                                        pData.Pabs_Ecs,
                                                        pData.Performance_Ecs,
                                                        pData.COR_Ecs,
                                                        ref m_Val_Theta_Amont,
                                                        ref m_Val_Theta_Aval,
                                                        ref m_Matrice_Performances,
                                                        ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                                                        (int)pData.Theta_Aval_Air_Extrait_Eau_Ecs,
                                                        (int)pData.Theta_Amont_Air_Extrait_Eau_Ecs) ;
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] ;
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] *
                             m_Matrice_Performances[4, 3] ;
            }
            else if(pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Air_Ambiant_Eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_Air_Ambiant_eau_Ecs(pData.Name,
                                                        (int)pData.Statut_Donnee_Ecs,
                                                        (int)pData.Statut_Val_Pivot_Ecs,
                                                        pData.Val_Pabs_Ecs,
                                                        pData.Val_Cop_Ecs,
                                                        COP_util_max_air_ambiant_eau_Ecs,
                                                        pData.Pabs_Ecs,
                                                        pData.Performance_Ecs,
                                                        pData.COR_Ecs,
                                                        ref m_Val_Theta_Amont,
                                                        ref m_Val_Theta_Aval,
                                                        ref m_Matrice_Performances,
                                                        ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                                                        (int)pData.Theta_Aval_Air_Ambiant_Eau_Ecs,
                                                        (int)pData.Theta_Amont_Air_Ambiant_Eau_Ecs) ;
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] ;
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] *
                             m_Matrice_Performances[4, 2] ;
            }
            else
                throw new Exception("La valeur prise par Sys_Thermo est inconnue, il doit être compris entre 1 et 6") ;



            // The grid sizes bound the bracketing searches in the base class; they come from
            // whichever builder ran above.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length ;
            m_Nb_Theta_Aval  = m_Val_Theta_Aval.Length ;


            //La puissance max pour la méthode de calcul MobGene est recalculée dans Donnees_Sortie

            Pmax = Pn_Gen_Ecs ;

            //La puissance active (donnée interface)
            m_Paux_Ecs = Taux * Pabs_Nom ;
        }


        /// <summary>
        /// Must be called once before any Run_Ecs. The part-load routine is chosen from
        /// Data.Id_Fou_Gen, not from this class's Id_Fou_Gen property; any other value throws.
        /// </summary>
        public void Initialise()
        {
            Convert_Donnees_Generateur() ;

            if(Data.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Thermo_elec_ECS_Single_Service)
                Calcul_Performance_Charge_Partielle = Calcul_Performance_Charge_Partielle_ECS_Seule ;
            else if(Data.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Thermo_Elec_ECS_Double_Service)
                Calcul_Performance_Charge_Partielle = Calcul_Performance_Charge_Partielle_Double_Service ;
            else
                throw new NotSupportedException("Titre V Appoint thermodynamique: cette valeur du paramètre Id_Fou_Gen est invalide.") ;
        }
        #endregion

        #region Calcul_Differencie MonoPoste virtuelle réécrite Thermo_Elec
        /// <summary>
        /// The order is fixed. The full-load COP sets the interpolation indices and coefficients.
        /// Absorbed power reuses them. Delivered full-load power needs both. The part-load routine
        /// needs that delivered power.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq,
                                                   double aTheta_aval,
                                                   double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval) ;
            Calcul_Puissance_Absorbee_Pleine_Charge() ;

            Calcul_Puissance_Fournie_Pleine_Charge() ;
            Calcul_Performance_Charge_Partielle(aRat_puiDispo) ;
        }

        /// <summary>
        /// Bilinear interpolation of full-load absorbed power with the same corner indices and
        /// weights as the COP interpolation; the 1-based indices are shifted by one to address the
        /// matrix.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            var pCoe_Om_1 = 1 - m_CTheta_Av ;
            var pCoe_Om_2 = 1 - m_CTheta_Am ;

            m_Pabs_pc = pCoe_Om_1 *
                        pCoe_Om_2 *
                        Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1,
                                                                 m_I_Theta_Am_1 - 1] +
                        pCoe_Om_1  *
                        m_CTheta_Am *
                        Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1,
                                                                 m_I_Theta_Am_2 - 1] +
                        m_CTheta_Av
                        * pCoe_Om_2
                        * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1,
                                                                   m_I_Theta_Am_1 - 1] +
                        m_CTheta_Av  *
                        m_CTheta_Am  *
                        Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1,
                                                                 m_I_Theta_Am_2 - 1] ;
        }
        #endregion

        #region Calcul_Differencie ECS_Generateur
        //Régul de la fonction m_Calcul_Performance_Pleine_Charge selon l'usage assigné au GT
        //Pour suppléer à l'absence d'exhaustivité des cas d'instanciation pout var disponibles


        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // Compressor full-load power excludes the scaled auxiliary term. m_Paux here is the
            // value the previous finalisation left, or 0 on the first call. Delivered power is
            // capped at full load. With Qreqact 3 and Pfou_pc 6, LR is 0.5; when Qreqact exceeds
            // Pfou_pc, LR is 1.
            m_Pcomp_pc = m_Pabs_pc - m_Paux * aRat_puiDispo ;

            //Calcul de la puissance fournie à charge partielle
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);

            //Calcul du taux de charge:  en Puissance
            m_LR = m_Pfou_LR / m_Pfou_pc ;
        }

        /// <summary>
        /// Single-service part load. Continuous operation above LRcontmin, otherwise on/off cycling
        /// with an extra cycling power m_Pcompma, then finalisation.
        /// </summary>
        private void Calcul_Performance_Charge_Partielle_ECS_Seule(double aRat_puiDispo)
        {
            //Reprend les quantités LR_cycl, COP_LR, Pcomp_pc, Pfou_LR, LR, Pfou_pc, 
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo) ;
            // The ratio of the load ratio to the continuous threshold, e.g. LR 0.2 with LRcontmin
            // 0.4 gives 0.5; it only matters in the cyclic branch.
            m_LR_cycl     = m_LR / LRcontmin ; // fonctionnement cyclique
            m_COP_pc_net  = m_Pfou_pc / m_Pcomp_pc ;
            // Converts CCP_LRcontmin to a compressor-only basis. When CCP_LRcontmin is 1 the
            // denominator equals m_Pcomp_pc, so the result is exactly 1.
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin /
                                  (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo) ;

            // Continuous case. The COP varies linearly from COP_pc_net × CCP at LR = LRcontmin to
            // COP_pc_net at LR = 1. With COP_pc_net 3, CCP 0.9, LRcontmin 0.4 and LR 0.7,
            // COP_LR_net = 3 × (1 − 0.1 × 0.3/0.6) = 2.85.
            if(m_LR >= LRcontmin) // En l'absence de cycles
            {
                // Without this test, LRcontmin = 1 would divide by zero in (1 − LRcontmin); that
                // case only reaches here with LR = 1.
                if(LRcontmin < 1)
                    m_COP_LR_net = m_COP_pc_net *
                                   (1 + (m_CCP_LRcontmin_net - 1) *
                                    ((1 - m_LR) / (1 - LRcontmin))) ;
                else
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net ;
                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net ;
                m_Pcompma  = 0 ;
            }
            else
            {
                // Cyclic case. The compressor power at the threshold is scaled down linearly to
                // LR, e.g. LR 0.2 with LRcontmin 0.4 keeps half of it. The cycling term adds
                // Deq/Dfou0 × 0.5 × 0.5 of it, about 0.0048 times.
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net) ;
                m_Pcomp_LR        = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin) ;
                m_Pcompma         = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0 ;
            }

            // Finalisation below recomputes m_Pabs_LR with the updated m_Paux, so that later value
            // is the one published.
            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma ;
            Finalisation_Calcul_Performances_Charge_Partielle() ;
        }

        /// <summary>
        /// Double-service part load: compressor power is simply proportional to LR, with no cycling
        /// term and no use of LRcontmin.
        /// </summary>
        private void Calcul_Performance_Charge_Partielle_Double_Service(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_Pcomp_LR = m_LR * m_Pcomp_pc ;
            m_Pcompma     = 0 ;
            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // Auxiliary power follows the load ratio, plus the unloaded share when IdEcs_Seul is
            // 1. With m_Paux_Ecs 0.04 and LR 0.5, that gives 0.04 if IdEcs_Seul is 1 and 0.02 if
            // it is 0.
            m_Paux = m_LR * m_Paux_Ecs +
                     IdEcs_Seul *
                     (1 - m_LR) *
                     m_Paux_Ecs ;

            //Calcul de la puissance consommée : Pabs_LR
            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma ;


            //	Calcul	du COP	charge	partielle
            m_COP_LR = m_Pfou_LR / m_Pabs_LR ;
        }

        #endregion

        #region Calcul_Donnees_Sortie

        /// <summary>
        /// Scales per-unit results back by Data.Rdim. Qrest is the demand left unmet after capping.
        /// Phi_Rejet is clamped to zero or below by Math.Min.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            Taux_Charge = m_LR ;
            Q_cons      = Data.Rdim * m_Pabs_LR ;
            Q_fou       = Data.Rdim * m_Pfou_LR ;
            Eta_eff     = m_COP_LR ;

            // Non-zero only when the demand exceeded the full-load output, e.g. Qreqact 8 and
            // Pfou_LR 6 with Rdim 2 gives 4.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR) ;

            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim) ;

            Pmax = m_Pfou_pc ;

            //La puissance utile recalculée pour l'ECS avant la régulation des besoins sur CFB
            R_fonctecs = m_LR ;
        }
        #endregion

        #region IMoteur_Service_ECS

        /// <summary>
        /// Used as a multiplier in finalisation and as a test in the idle branch of Run_Ecs: 1
        /// keeps the full auxiliary power when the load is partial or zero.
        /// </summary>
        public int IdEcs_Seul{ get; set ;}

        /// <summary>
        /// Always reports single service; the routine actually used is selected from
        /// Data.Id_Fou_Gen in Initialise.
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Thermo_elec_ECS_Single_Service;

        public double Pn_Gen_Ecs { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }


        public double R_fonctecs { get;private set; }


        /// <summary>
        /// Runs one call for demand aQreq and returns the delivered heat Q_fou. The consumption
        /// record is cleared first, so it only ever holds this call's value.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ecs.Clear() ;

            Init_Variables() ;
            // The demand is handled per unit of Data.Rdim and multiplied back in
            // Calcul_Final_Donnees_Sortie.
            Qreqact = aQreq / pData.Rdim ;

            //Correction : évite dans MobGene des résultats valides en mode stockage passif si la température retour d'ECS est hors plage !
            if(aQreq == 0 ||
               (Lim_Theta == E_Lim_T.Amont &&
                Theta_amont < Theta_Min_Am &&
                aTheta_aval > Theta_Max_Av ||
                (Lim_Theta == E_Lim_T.Amont_Aval &&
                 (Theta_amont < Theta_Min_Am ||
                  aTheta_aval > Theta_Max_Av))))
            {
                // Idle state when the demand is zero or temperatures are out of range. Because &&
                // binds tighter than ||, Amont needs both a low upstream and a high downstream
                // temperature, while Amont_Aval needs either one. Any other Lim_Theta value only
                // idles on zero demand.
                m_LR   = 0 ;
                m_COP_LR = 0 ;
                m_Pfou_LR  = 0 ;
                if(IdEcs_Seul == 1)
                    m_Pabs_LR = m_Paux_Ecs ;
                else
                    m_Pabs_LR = 0 ;
            }
            else
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo) ;

            Calcul_Final_Donnees_Sortie(aQreq) ;

            // Absorbed power goes into the Aut_Consos slot, the only value Id_En_Gen returns.
            Q_Cef_Ecs[Id_En_Gen] = m_Pabs_LR * Data.Rdim ;


            return Q_fou ;
        }
        #endregion
    }
}
