/*
 * Models the heating service of an electric heat pump hour by hour, working on per-unit values
 * (divided by the data's Rdim) and scaling back to totals at the end. Initialise must run first.
 * It converts the declared data into defaults or corrected values, builds the performance and
 * full-load absorbed power matrices through Outils_Prepro_Generateur, and binds the part-load
 * delegate to continuous or on/off compressor behaviour. Run_Ch then either records a stop hour,
 * with auxiliaries only, or calls Calcul_Differencie. That step interpolates full-load powers and
 * splits compressor, auxiliary and cycling-loss power at the load ratio.
 * Calcul_Final_Donnees_Sortie then turns these into totals.
 */
using System;
using RT2012.Extensions;

namespace T5_IXNENOR_ToneAquaAir
{
    class Generateur_Thermo_Elec_Chauffage: Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_Chauffage
    {
        /// <summary>
        /// Used as Taux when Statut_Taux_Ch is the default. For example, with Pabs_Nom 2 kW, m_Paux
        /// is 0.02 × 2 = 0.04 kW.
        /// </summary>
        internal static readonly double Taux_ChEcs_Default = 0.02;                  //"Taux de perte du générateur frigorifique au repos" "Par défaut"
        /// <summary>
        /// Multiplies a justified Taux_Ch, so 0.03 becomes 0.033.
        /// </summary>
        internal static readonly double Taux_Correction = 1.1;                  //"Taux de perte du générateur frigorifique au repos" "Justifié" + "Certifié"

        private const double Deq_conventionnel = 0.5; //Coef de susceptibilité à l'égivrage conventionnel de 0,5 pour les PAC air/eau ;
        private const double Cpa = 1006; //Chaleur massique de l’air conventionnelle de 1006 J/kg/°K ;
        private const double LRContMin_Elec_Default = 0.4; //LRcontmin, Valeur par défaut en cas de valeur déclarée en mode continu pour les pac EA
        private const double CCP_LRContMin_Elec_Default = 1; //CCP_LRcontmin, Valeur par défaut en cas de valeur déclarée en mode continu pour les PAC EA
        /// <summary>
        /// Added to a justified LRcontmin_Ch, so 0.30 becomes 0.35.
        /// </summary>
        private const double LRContMin_Correction = 0.05; //Methode_de_Calcul_Draviria_triple_C, Correction à apporter à la valeur certifiée de LRcontmin en cas de valeur justifiée pour les PAC EA
        /// <summary>
        /// Multiplies a justified CCP_LRcontmin_Ch, so 1.2 becomes 1.08.
        /// </summary>
        private const double CcpLRContMin_Correction = 0.9; //Methode_de_Calcul_Draviria_triple_C, Correction à apporter à la valeur certifiée de LRcontmin en cas de valeur justifiée pour les PAC EA
        /// <summary>
        /// Passed to the matrix builder together with the declared pivot values.
        /// </summary>
        private const double COP_util_max_air_eau_Ch = 3.5; //Valeur de référence du COP utile maximal permettant de pourvoir mesurer les performances des groupes

        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);

        protected double m_Pcomp_LRcontmin;
        protected double m_LR_cycl;
        protected double m_CCP_LRcontmin_net;
        protected double m_COP_LR_net;
        protected double m_COP_pc_net;

        /// <summary>
        /// Bound once in Initialise and null until then. If Run_Ch meets a non-zero load before
        /// Initialise has run, invoking it throws a NullReferenceException.
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;

        /// <summary>
        /// Set when heating ran this hour; the engine reads it for the DHW switching time.
        /// </summary>
        internal Boolean Is_Runned;

        /// <summary>
        /// The as cast yields null when Data is of another type, and every conversion step would
        /// then throw a NullReferenceException.
        /// </summary>
        protected T5_IXNENOR_ToneAquaAir_Data pData
        {
            get
            {
                return Data as T5_IXNENOR_ToneAquaAir_Data;
            }
        }

        public Generateur_Thermo_Elec_Chauffage() : base()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Elec_Chauffage()
        {
            Q_Cef_Ch = null;
        }

        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        private double LRcontmin { get; set; }
        private double CCP_LRcontmin { get; set; }
        private double Deq { get; set; }
        private double Dfou0 { get; set; }

        /// <summary>
        /// Each status field picks one of three sources: a default constant, a declared value with
        /// a penalising correction, or a certified value taken as is. An unknown status throws, so
        /// data with an out-of-range code stops the run here.
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            // Deq and Dfou0 set here feed only the cycling-loss term m_Pcompma.
            Deq = 0.5;
            Dfou0 = 2;

            // Unless the part-load mode is declared, the compressor is taken as cycling on/off.
            if (pData.Statut_Fonct_Part_Ch == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur_Ch;
            }

            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if (pData.Statut_Fonctionnement_Continu_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;

                }
                else if (pData.Statut_Fonctionnement_Continu_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    LRcontmin = pData.LRcontmin_Ch + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch * CcpLRContMin_Correction;
                }
                else if (pData.Statut_Fonctionnement_Continu_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = pData.LRcontmin_Ch;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch;
                }
                else
                {
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            }
            else
            {
                // On/off operation sets both parameters to 1, which makes the shared part-load
                // formulas reduce to a linear compressor power plus a cycling loss.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                Taux = Taux_ChEcs_Default;
            }
            else if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                Taux = pData.Taux_Ch * Taux_Correction;
            }
            else if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                Taux = pData.Taux_Ch;
            }
            else
            {
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }

            Theta_Max_Am = pData.Theta_Max_Av_Ch;
            Theta_Min_Av = pData.Theta_Min_Am_Ch;
            Lim_Theta = pData.Lim_Theta_Ch;

            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_air_recycle_Ch(
                                                            pData.Name
                                                            , (int)pData.Statut_Donnee_Ch
                                                            , (int)pData.Statut_Val_Pivot_Ch
                                                            , pData.Val_Pabs_Ch
                                                            , pData.Val_Cop_Ch
                                                            , COP_util_max_air_eau_Ch
                                                            , pData.Pabs_Ch
                                                            , pData.Performance_Ch
                                                            , pData.COR_Ch
                                                            , ref m_Val_Theta_Amont
                                                            , ref m_Val_Theta_Aval
                                                            , ref m_Matrice_Performances
                                                            , ref  m_Matrice_Puissance_Absorbee_Pleine_Charge
                                                            , (int)pData.Theta_Aval_Air_Air_Ch
                                                            , (int)pData.Theta_Amont_Air_Air_Ch);

            // The nominal absorbed power and Pn_Gen_Ch both come from cell [3,3] of the matrices.
            // For example, 2 kW absorbed with a performance of 3 gives Pn_Gen_Ch 6 kW, which also
            // seeds Pmax until the first hourly output overwrites it.
            Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[3, 3];
            Pn_Gen_Ch = m_Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * m_Matrice_Performances[3, 3];
            // Must follow the Taux branch above, because m_Paux is derived from it.
            m_Paux = Taux * Pabs_Nom;
            // The counts are taken from the arrays the builder returned through ref.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;

            Pmax = Pn_Gen_Ch;

        }

        public void Initialise()
        {
            Convert_Donnees_Generateur();
            
            // Only the two compressor modes are supported; any other value of
            // Fonctionnement_Compresseur throws.
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            }
            else if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }
        }

        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // The order matters. The full-load performance step sets the interpolation weights and
            // indices used by the absorbed power step, and the part-load step needs m_Pabs_pc and
            // m_Pfou_pc from the steps before it.
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo)
        {
            // Bilinear interpolation between the four matrix cells around the current
            // temperatures; the indices are 1-based, hence the -1. For example, m_CTheta_Av 0.25
            // and m_CTheta_Am 0.5 give weights 0.375, 0.375, 0.125 and 0.125, which sum to 1. The
            // result is then scaled by the available power ratio.
            double lCoef_theta_av2 = 1 - m_CTheta_Av;
            double lCoef_theta_am2 = 1 - m_CTheta_Am;

            m_Pabs_pc = (lCoef_theta_av2 * lCoef_theta_am2 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                            + lCoef_theta_av2 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                            + m_CTheta_Av * lCoef_theta_am2 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                            + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]) * aRat_puiDispo;
        }

        private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            // Skipping the delegate when full-load output or demand is zero avoids dividing by
            // m_Pfou_pc in the load ratio.
            if (m_Pfou_pc != 0.0 && Qreqact != 0.0)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            }
            else 
            {
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
            }
        }

        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            // With no load, only the auxiliaries draw power, in proportion to the available share.
            m_Pabs_LR = m_Paux * aRat_puiDispo;
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // Delivered power is capped at full-load output, so m_LR stays within 0..1. For
            // example, Qreqact 3 and m_Pfou_pc 6 give m_LR 0.5.
            m_Pcomp_pc = m_Pabs_pc - (m_Paux * aRat_puiDispo);
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            // Net continuous coefficient at LRcontmin, with the auxiliaries removed. When
            // LRcontmin and CCP_LRcontmin are both 1, it reduces to m_Pcomp_pc / (m_Pabs_pc −
            // m_Paux × ratio), which equals 1.
            m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            // At or above LRcontmin the compressor modulates with no cycling loss. The COP is
            // interpolated linearly from COP_pc_net at full load to COP_pc_net × CCP at LRcontmin.
            // The LRcontmin < 1 test avoids dividing by 1 − LRcontmin = 0.
            if (m_LR >= LRcontmin)
            {
                if (LRcontmin < 1)
                {
                    m_COP_LR_net = m_COP_pc_net * (1 + ((m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin))));
                }
                else
                {
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                }

                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                m_Pcompma = 0;
            }
            else
            {
                // Below LRcontmin the compressor cycles around its minimum continuous output.
                // Power scales with m_LR / LRcontmin, and a cycling loss is added that peaks at
                // m_LR_cycl 0.5.
                m_Pcomp_LRcontmin = (m_Pfou_pc * LRcontmin) / (m_COP_pc_net * m_CCP_LRcontmin_net);
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }

            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // With LRcontmin and CCP_LRcontmin both at 1 here, m_LR_cycl equals m_LR and
            // m_Pcomp_LR reduces to m_LR × m_Pcomp_pc. For example, m_Pcomp_pc 1.96, m_LR 0.5, Deq
            // 0.5 and Dfou0 2 give m_Pcomp_LR 0.98 and m_Pcompma 1.96 × 0.5 × 0.5 × 0.5 / 2 =
            // 0.1225. At m_LR 1 the loss is 0.
            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * 
                m_Paux * aRat_puiDispo);

            m_Pcomp_LRcontmin = (m_Pfou_pc * LRcontmin) / (m_COP_pc_net * m_CCP_LRcontmin_net);
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        /// <summary>
        /// Converts per-unit powers back to totals through Rdim; Eta_eff is zero when Q_cons is
        /// zero.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // Taux_Charge is set to 0 when full-load output is 0, which avoids a division by zero.
            if (m_Pfou_pc == 0) 
            { 
                Taux_Charge = 0;
            }
            else
            {
                Taux_Charge = m_Pfou_LR / m_Pfou_pc;
            }
        
            Q_cons = Data.Rdim * m_Pabs_LR;
            Q_fou = Data.Rdim * m_Pfou_LR;
            Eta_eff = (Q_cons == 0) ? 0 : Q_fou / Q_cons;
            // Unmet demand in totals. For example, Qreqact 8, m_Pfou_LR 6 and Rdim 10 give Qrest
            // 20.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);

            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);

            Pmax = m_Pfou_pc;
        }

        #region IMoteur_Service_Chauffage interface implementation

        /// <summary>
        /// Identifiant de type de fonctionnement.
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage; }
        }
        public double Pn_Gen_Ch { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Reset on every call, so a stop hour leaves it false.
            Is_Runned = false;
            Q_Cef_Ch.Clear();

            Init_Variables();

            // Per-unit demand: the rest of the computation runs on one Rdim-th of the
            // installation.
            Qreqact = aQreq / pData.Rdim;

            // The generator stops when there is no demand or no available power, or when the
            // temperatures are out of range. With the "et" limit, Theta_amont must be below
            // Theta_Min_Av and aTheta_aval above Theta_Max_Am at the same time; with the "ou"
            // limit, either one suffices.
            if (aQreq == 0 || aRat_puiDispo == 0 ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont < Theta_Min_Av && aTheta_aval > Theta_Max_Am) ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont < Theta_Min_Av || aTheta_aval > Theta_Max_Am)))
            {
                m_LR = 0;
                m_Pabs_LR = aRat_puiDispo * Paux;
                m_Pfou_LR = 0;
            }
            else
            {
                Is_Runned = true;
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            Calcul_Final_Donnees_Sortie(aQreq);
            // Consumption is stored under the generator's energy Id_En_Gen, converted back to
            // totals.
            Q_Cef_Ch[Id_En_Gen] = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }
        #endregion
    }
}
