/*
 * Models an electric air-to-water heat pump that produces domestic hot water, one run at a time.
 * Initialise reads the generator data and resolves each default, justified or certified setting.
 * It also builds the performance and absorbed-power matrices on two temperature axes and binds the
 * part-load calculation. Each Run_Ecs call divides the demand by Rdim to get a per-unit value. It
 * then either treats the hour as off, or interpolates full-load absorbed power and COP at the
 * current temperatures and derives the load ratio, before scaling the results back up by Rdim. The
 * bracket indices, interpolation coefficients and per-run powers live in protected fields
 * inherited from Generateur_Thermo_Elec_MonoPoste.
 */
using System;
using System.Linq;

namespace T5_DRAVIRIA_Triple_C
{
    internal class Generateur_Thermo_Elec_ECS : Generateur_Thermo_Elec_MonoPoste, RT2012.Extensions.IMoteur_Service_ECS
    {
        const double Cpa = 1006;
        const double Deq_conventionnel = 0.5;
        const double Dfou0_conventionnel = 26;
        const double LRContMin_Elec_Default = 0.4;
        const double CCP_LRContMin_Elec_Default = 1;
        const double LRContMin_Correction = 0.05;
        const double CcpLRContMin_Correction = 0.9;
        const double COP_util_max_air_eau_Ecs = 2.7;

        /// <summary>
        /// Taux values used in Convert_Donnees_Generateur: the first replaces Taux_Ch when its
        /// status is the default, the second multiplies a justified Taux_Ch.
        /// </summary>
        internal static readonly double Taux_ChEcs_Default = 0.02;
        internal static readonly double Taux_Correction = 1.1;

        protected double m_Pcomp_LRcontmin;
        protected double m_LR_cycl;
        protected double m_CCP_LRcontmin_net;
        protected double m_COP_LR_net;
        protected double m_COP_pc_net;

        /// <summary>
        /// Set in Convert_Donnees_Generateur; only the continuous mode reads the declared LRcontmin
        /// and CCP_LRcontmin values, every other mode sets both to 1.
        /// </summary>
        E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        private double LRcontmin { get; set; }
        private double CCP_LRcontmin { get; set; }

        private double Deq { get; set; }
        private double Dfou0 { get; set; }

        /// <summary>
        /// Per-unit auxiliary power, first set to Taux × Pabs_Nom at the end of
        /// Convert_Donnees_Generateur; the public setter lets the owner replace it afterwards. It
        /// feeds the part-load auxiliaries and is the whole absorbed power of an off hour when
        /// IdEcs_Seul is 1.
        /// </summary>
        private double m_Paux_Ecs;
        public double Paux_Ecs
        {
            get
            {
                return this.m_Paux_Ecs;
            }
            set
            {
                this.m_Paux_Ecs = value;
            }
        }

        public Generateur_Thermo_Elec_ECS()
            : base()
        {
            Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = null;
        }

        /// <summary>
        /// Must run before any Run_Ecs call, because it fills the temperature axes, both matrices
        /// and the nominal values that the interpolation reads. An unknown status for the
        /// continuous-mode or Taux settings throws instead of falling back to a default.
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            // Convert all data with no transformation
            m_Id = (this.pData).Index;
            m_Name = (this.pData).Name;

            // le cas échéant, valeur par défaut pour Deq et Dfou0
            Deq = Deq_conventionnel;
            Dfou0 = Dfou0_conventionnel;

            //Initialisation du statut de fonctionnement possible
            if ((this.pData).Statut_Fonct_Part_Ch == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)

            {
                // A default part-load status forces on/off cycling, so the continuous-mode branch
                // below is skipped and LRcontmin and CCP_LRcontmin both stay 1.
                this.Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                this.Fonctionnement_Compresseur = ((T5_DRAVIRIA_TripleC_Data)this.Data).Fonctionnement_Compresseur_Ch;
            }

            // le cas échéant, valeur par défaut pour les caractéristiques en fonctionnement continu
            if (this.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if ((this.pData).Statut_Fonctionnement_Continu_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    this.LRcontmin = LRContMin_Elec_Default;
                    this.CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                }
                else if ((this.pData).Statut_Fonctionnement_Continu_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    this.LRcontmin = (this.pData).LRcontmin_Ch + LRContMin_Correction; // Correction +0.05 sur le paramètre LRContMin
                    this.CCP_LRcontmin = (this.pData).CCP_LRcontmin_Ch * CcpLRContMin_Correction; // Correction -10% sur le paramètre CCP_LRcontmin
                }
                else if ((this.pData).Statut_Fonctionnement_Continu_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    this.LRcontmin = (this.pData).LRcontmin_Ch;
                    this.CCP_LRcontmin = (this.pData).CCP_LRcontmin_Ch;
                }
                else
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
            }
            else
            {
                // Outside continuous mode both values are the neutral 1.
                this.LRcontmin = 1;
                this.CCP_LRcontmin = 1;
            }

            // le cas échéant, valeur par défaut pour le ratio fonctionnement auxiliaires / puissance absorbée à pleine charge
            if ((this.pData).Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                this.Taux = Taux_ChEcs_Default;
            }
            else if ((this.pData).Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                // Example: a justified Taux_Ch of 0.03 gives 0.03 × 1.1 = 0.033.
                this.Taux = (this.pData).Taux_Ch * Taux_Correction;
            }
            else if ((this.pData).Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                this.Taux = (this.pData).Taux_Ch;
            }
            else
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

            this.Theta_Max_Am = (this.pData).Theta_Max_Av_Ecs;
            this.Theta_Min_Av = (this.pData).Theta_Min_Am_Ecs;

            this.Lim_Theta = (this.pData).Lim_Theta_Ecs;

            // Fills the amont and aval temperature axes and the two matrices through the ref
            // arguments; every later step of this method, and each interpolation in a run, depends
            // on this call.
            RT2012.Extensions.Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs((this.pData).Name,
                                                                                                                   (int)((this.pData).Statut_Donnee_Ecs),
                                                                                                                   (int)((this.pData).Statut_Val_Pivot_Ecs),
                                                                                                                   (this.pData).Val_Pabs_Ecs,
                                                                                                                   (this.pData).Val_Cop_Ecs,
                                                                                                                   COP_util_max_air_eau_Ecs,
                                                                                                                   (this.pData).Pabs_Ecs,
                                                                                                                   (this.pData).Performance_Ecs,
                                                                                                                   (this.pData).COR_Ecs,
                                                                                                                   ref this.m_Val_Theta_Amont,
                                                                                                                   ref this.m_Val_Theta_Aval,
                                                                                                                   ref this.m_Matrice_Performances,
                                                                                                                   ref this.m_Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                                                   (int)((this.pData).Theta_Aval_Air_Eau_Ecs),
                                                                                                                   (int)((this.pData).Theta_Amont_Air_Eau_Ecs));

            // Nominal values come from cell [4,2] of both matrices, so each matrix needs at least
            // five rows and three columns. Pn_Gen_Ecs is that cell's absorbed power times its
            // performance, for example 2000 × 3 = 6000.
            this.Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];
            this.Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * m_Matrice_Performances[4, 2];

            // Axis sizes are read only after the call above has replaced the arrays; the bracket
            // searches in the base class loop up to these counts.
            this.m_Nb_Theta_Amont = this.m_Val_Theta_Amont.Length;
            this.m_Nb_Theta_Aval = this.m_Val_Theta_Aval.Length;

            // Pmax starts at the nominal output; Calcul_Final_Donnees_Sortie overwrites it with
            // the full-load output of each run.
            this.Pmax = this.Pn_Gen_Ecs;

            // Example: Taux 0.033 and Pabs_Nom 2000 give m_Paux_Ecs = 66.
            this.m_Paux_Ecs = this.Taux * this.Pabs_Nom;
        }

        public void Initialise()
        {
            this.Convert_Donnees_Generateur();
            // Calcul_Differencie invokes this delegate, so a run before Initialise would fail on a
            // null delegate.
            this.Calcul_Performance_Charge_Partielle = new D_Calcul_Performance_Charge_Partielle(this.Calcul_Performance_Charge_Partielle_Double_Service);
        }

        /// <summary>
        /// Bilinear interpolation of full-load absorbed power over the four cells that bracket the
        /// current temperatures, with rows by aval index and columns by amont index, both 1-based,
        /// hence the minus one. The four weights always sum to 1; with CTheta_Av 0.25 and CTheta_Am
        /// 0.5 they are 0.375, 0.375, 0.125 and 0.125.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double CTheta_Av_compl = 1 - m_CTheta_Av;
            double CTheta_Am_compl = 1 - m_CTheta_Am;

            m_Pabs_pc = (CTheta_Av_compl * CTheta_Am_compl) * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                      (CTheta_Av_compl * m_CTheta_Am) * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                      (m_CTheta_Av * CTheta_Am_compl) * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                      (m_CTheta_Av * m_CTheta_Am) * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // At full load the auxiliaries draw the whole of Paux_Ecs, so it is taken directly
            // here rather than m_Paux, which Finalisation computes only afterwards.
            m_Pcomp_pc = m_Pabs_pc - this.m_Paux_Ecs * aRat_puiDispo;
            // Delivered power is capped at the full-load output, so m_LR stays between 0 and 1
            // when m_Pfou_pc is positive. Example: Qreqact 3000 with m_Pfou_pc 6000 gives
            // m_Pfou_LR 3000 and m_LR 0.5; a demand of 9000 gives 6000 and 1.
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;

        }
        delegate void D_Calcul_Performance_Charge_Partielle(double aRat_puiDispo);

        private D_Calcul_Performance_Charge_Partielle Calcul_Performance_Charge_Partielle;

        /// <summary>
        /// Compressor power scales linearly with the load ratio and m_Pcompma is zeroed, so
        /// absorbed power is the compressor share plus the auxiliaries. Example: Pabs_pc 2000,
        /// Paux_Ecs 66 and aRat_puiDispo 1 give m_Pcomp_pc 1934, so m_LR 0.5 gives m_Pcomp_LR 967.
        /// </summary>
        private void Calcul_Performance_Charge_Partielle_Double_Service(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_Pcomp_LR = m_LR * m_Pcomp_pc;
            m_Pcompma = 0;

            Finalisation_Calcul_Performances_Charge_Partielle();
        }



        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // With IdEcs_Seul 1 the auxiliaries draw the full Paux_Ecs at any load; with 0 they
            // follow the load. Example: m_LR 0.5 and Paux_Ecs 66 give 33, or 33 + 33 = 66 when
            // IdEcs_Seul is 1.
            this.m_Paux = m_LR * this.m_Paux_Ecs + this.IdEcs_Seul * (1 - m_LR) * this.m_Paux_Ecs;
            this.m_Pabs_LR = this.m_Pcomp_LR + this.m_Paux + this.m_Pcompma;
            // Example: 3000 delivered over 967 + 33 = 1000 absorbed gives a COP of 3.
            this.m_COP_LR = this.m_Pfou_LR / this.m_Pabs_LR;
        }

        /// <summary>
        /// Order matters. Full-load performance sets the bracket indices and coefficients that the
        /// absorbed-power interpolation reuses. Full-load output needs both results, and the
        /// part-load step caps demand against that output.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Calcul_Performance_Pleine_Charge(aTheta_aval);
            this.Calcul_Puissance_Absorbee_Pleine_Charge();
            this.Calcul_Puissance_Fournie_Pleine_Charge();

            this.Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // Per-unit results are multiplied by Rdim to give figures for the whole installation.
            this.Taux_Charge = m_LR;

            this.Q_cons = Data.Rdim * this.m_Pabs_LR;
            this.Q_fou = Data.Rdim * this.m_Pfou_LR;
            this.Eta_eff = this.m_COP_LR;
            // Unmet demand: with Qreqact 3000, m_Pfou_LR 3000 and Rdim 2 it is 0; in an off hour
            // it equals the full request aQreq.
            this.Qrest = Data.Rdim * (Qreqact - this.m_Pfou_LR);

            // Math.Min keeps the reported rejection at zero or below.
            this.Phi_Rejet = Math.Min(0, (m_Pcomp_LR + this.m_Pcompma - this.m_Pfou_LR) * Data.Rdim);

            // Replaces the nominal Pmax with this run's full-load output; Init_Variables zeroes
            // m_Pfou_pc, so an off hour reports 0.
            this.Pmax = m_Pfou_pc; //Gen_puissance
            this.R_fonctecs = this.m_LR;
        }

        /// <summary>
        /// Compared with 1 in Run_Ecs and used as a multiplier in
        /// Finalisation_Calcul_Performances_Charge_Partielle, so it acts as a 0/1 flag.
        /// </summary>
        public int IdEcs_Seul { get; set; }

        public override RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT2012.Extensions.RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

        public double Pn_Gen_Ecs { get; private set; }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public double R_fonctecs { get; private set; }

        /// <summary>
        /// The consumption table and per-run fields are cleared first, so an off hour carries no
        /// values from the previous call. Demand is divided by Rdim so the matrices work per unit:
        /// aQreq 6000 with Rdim 2 gives Qreqact 3000.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
            Q_Cef_Ecs.Clear();
            this.Init_Variables();

            // Rdim
            this.Qreqact = aQreq/this.pData.Rdim;

            // The hour is off on zero demand or when temperatures leave the allowed range.
            // Limite_sur_Tmax_et_Tmin needs both amont below Theta_Min_Av and aval above
            // Theta_Max_Am, while Limite_sur_Tmax_ou_Tmin needs only one of them.
            if (aQreq == 0 || (this.Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin & this.Theta_amont < this.Theta_Min_Av & aTheta_aval > this.Theta_Max_Am) || (this.Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin & (this.Theta_amont < this.Theta_Min_Av || aTheta_aval > this.Theta_Max_Am)))
            {
                this.m_LR = 0;
                this.m_COP_LR = 0;
                this.m_Pfou_LR = 0;
                if (IdEcs_Seul == 1) // Le prélectorat s'applique si le générateur est dédié uniquement en ECS  ou si le générateur est utilisé en production ECS dans un cadre préveloritaire
                {
					this.m_Pabs_LR = this.m_Paux_Ecs;
                }
                else
                    this.m_Pabs_LR = 0;
            }
            else
            {
                this.Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            // Runs in both branches, so an off hour still publishes zero output, its standby
            // consumption and a Qrest equal to the request.
            this.Calcul_Final_Donnees_Sortie(aQreq);

            // Rdim
            Q_Cef_Ecs[this.Id_En_Gen] = this.m_Pabs_LR * Data.Rdim;
            // The table entry just above holds the same electricity figure as Q_cons; the return
            // value is the delivered heat scaled by Rdim.
            return this.Q_fou;
        }
	}
}
