/*
 * Computes the domestic hot water that a gas engine unit can recover as a by-product, and serves
 * it against a demand. A recovery method (Calcul_RecupECS_Ch or Calcul_RecupECS_Fr) interpolates a
 * recovery efficiency from a downstream/upstream temperature table and sets Qecs_dispo to that
 * efficiency times the energy passed in. Run_Ecs then scales Qecs_dispo by a
 * downstream-temperature limit, caps it by demand, sets pump power and resets Qecs_dispo to zero.
 * A recovery call must therefore come before Run_Ecs in the same step, or nothing is available.
 * Init_OnNewHour resets efficiency, limit and pump power.
 */
using System;
using System.Linq;


namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS : COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste, IMoteur_Service_ECS

    {
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get;  set; } = E_Id_Saisonnier_ECS.Annuel;
        private const double Eff_ECS_util_max_ch = 0.15;//Efficacitée de la production de l'ECS maximale chaud
        private const double Eff_ECS_util_max_fr = 0.5;//Efficacitée de la production de l'ECS maximale froid
        /// <summary>
        /// Copy assigns both the heating and cooling matrices from the same data matrix; arrays are
        /// references, so both names point at one table.
        /// </summary>
        private double[,] m_Matrice_Eff_ECS_Ch;
        private double[,] m_Matrice_Eff_ECS_Fr;
        private double m_Taval_ecs_nom;
        private double m_Tecs_max;
        private double m_Ppompe_ECS;
        private double m_Eff_ECS_pivot;

        /// <summary>
        /// Temperature axes for the efficiency tables: downstream values index rows, upstream
        /// values index columns.
        /// </summary>
        private double[] m_Val_Theta_Amont_Ch;
        private double[] m_Val_Theta_Amont_Fr;
        private double[] m_Val_Theta_Aval_Ch;
        private double[] m_Val_Theta_Aval_Fr;
        /// <summary>
        /// Last interpolated recovery efficiency.
        /// </summary>
        protected double m_Eff_ECS_pc;
        /// <summary>
        /// Last downstream-temperature limitation factor, between 0 and 1.
        /// </summary>
        protected double m_LIM_ecs;
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }


        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) : base (aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService.Id_Parent_Production_Stockage;
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }


        #region Properties

        public double[,] Matrice_Eff_ECS_Ch
        {
            get => m_Matrice_Eff_ECS_Ch;
        }

        public double[,] Matrice_Eff_ECS_Fr
        {
            get => m_Matrice_Eff_ECS_Fr;
        }

        public double Taval_ecs_nom
        {
            get => m_Taval_ecs_nom;
        }

        public double Tecs_max
        {
            get => m_Tecs_max;
        }

        public double Ppompe_ECS
        {
            get => m_Ppompe_ECS;
        }

        public double Eff_ECS_pivot
        {
            get => m_Eff_ECS_pivot;
        }
        public double[] Val_Theta_Amont_Ch
        {
            get => m_Val_Theta_Amont_Ch;
        }
        public double[] Val_Theta_Amont_Fr
        {
            get => m_Val_Theta_Amont_Fr;
        }

        public double[] Val_Theta_Aval_Ch
        {
            get => m_Val_Theta_Aval_Ch;
        }

        public double[] Val_Theta_Aval_Fr
        {
            get => m_Val_Theta_Aval_Fr;
        }
        #endregion

        #region IMoteur_Collection
        #region Implementations
        /// <summary>
        /// Always reports DHW as the service supplied.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }
        public double Theta_amb { get; set; }
        
        public E_Id_En_Gen Id_En_Gen { get => E_Id_En_Gen.Gaz; }
        public int IdEcs_Seul { get; set; }
        public double Wpompe_ecs { get; protected set; }
        public double Qecs_dispo { get; protected set; }
        public double Phi_Rejet { get; protected set; }
        public double Q_fou { get; set; }
        public double Eta_eff { get; protected set; }
        public double Qrest { get; protected set; }
        public double Phi_vc { get; protected set; }
        public double Qprelec { get; protected set; }
        public double Waux_Pro { get; protected set; }
        public double Pmax { get; protected set; }
        public double Q_cons { get; protected set; }
        public double Taux_Charge { get; protected set; }
        public double Pn_Gen_Ecs { get; private set; }
        public double R_fonctecs { get; private set; }
        public int IdGnr_ecs_saisonnier { get; set; }

        #endregion
        #endregion

        #region Methods
        /// <summary>
        /// Clears per-step results so values from the previous step do not leak into the next.
        /// </summary>
        public void Init_OnNewHour()
        {
            m_Eff_ECS_pc = 0;
            m_LIM_ecs = 0;
            Wpompe_ecs = 0;
        }
        /// <summary>
        /// Heating and cooling axes are likewise taken from the same data arrays.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS)
        {
            m_Matrice_Eff_ECS_Ch = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Eff_ECS;
            m_Matrice_Eff_ECS_Fr = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Eff_ECS;
            m_Eff_ECS_pivot = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Eff_ECS_pivot;
            m_Tecs_max = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Tecs_max;
            m_Taval_ecs_nom = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Taval_ecs_nom;
            m_Ppompe_ECS = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Ppompe_ECS;

            m_Val_Theta_Amont_Ch = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Amont;
            m_Val_Theta_Amont_Fr = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Amont;
            m_Val_Theta_Aval_Ch = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Aval;
            m_Val_Theta_Aval_Fr = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Aval;
        }
        /// <summary>
        /// Each search starts at index 1 and advances while the temperature exceeds the axis value,
        /// stopping at the last index, so [i−1, i] brackets the value. Axis {20, 30, 40} and
        /// downstream 35 give i = 2 and weight (35 − 30)/10 = 0.5. Out-of-range values are clamped
        /// to the axis ends, so 50 gives weight 1 and 10 gives 0. Each axis needs at least two
        /// increasing, distinct values.
        /// </summary>
        public void Calcul_RecupECS_Ch(double aQabs, double aTamont, double aTaval)
        {
            int i = 1;
            int j = 1;
            int N_Taval = this.m_Val_Theta_Aval_Ch.Length - 1;
            int N_Tamont = this.m_Val_Theta_Amont_Ch.Length - 1;

            while (aTaval > m_Val_Theta_Aval_Ch[i] && i < N_Taval) { i++; };
            while (aTamont > m_Val_Theta_Amont_Ch[j] && j < N_Tamont) { j++; };

            double m_CTAval = (Math.Max(Math.Min(aTaval, m_Val_Theta_Aval_Ch[N_Taval]), m_Val_Theta_Aval_Ch[0]) - m_Val_Theta_Aval_Ch[i - 1]) / (m_Val_Theta_Aval_Ch[i] - m_Val_Theta_Aval_Ch[i - 1]);
            double m_CTAmont = (Math.Max(Math.Min(aTamont, m_Val_Theta_Amont_Ch[N_Tamont]), m_Val_Theta_Amont_Ch[0]) - m_Val_Theta_Amont_Ch[j - 1]) / (m_Val_Theta_Amont_Ch[j] - m_Val_Theta_Amont_Ch[j - 1]);

            m_Eff_ECS_pc = (1 - m_CTAval) * (1 - m_CTAmont) * m_Matrice_Eff_ECS_Ch[i - 1, j - 1] +
            (1 - m_CTAval) * m_CTAmont * m_Matrice_Eff_ECS_Ch[i - 1, j] +
            m_CTAval * (1 - m_CTAmont) * m_Matrice_Eff_ECS_Ch[i, j - 1] +
            m_CTAval * m_CTAmont * m_Matrice_Eff_ECS_Ch[i, j];

            // Recoverable heat, e.g. 100 consumed × efficiency 0.3 = 30.
            Qecs_dispo = aQabs * m_Eff_ECS_pc;
        }

        /// <summary>
        /// Same interpolation as Calcul_RecupECS_Ch, on the cooling-mode tables.
        /// </summary>
        public void Calcul_RecupECS_Fr(double aQabs, double aTamont, double aTaval)
        {
            int i = 1;
            int j = 1;
            int N_Taval = this.m_Val_Theta_Aval_Fr.Length - 1;
            int N_Tamont = this.m_Val_Theta_Amont_Fr.Length - 1;

            while (aTaval > m_Val_Theta_Aval_Fr[i] && i < N_Taval) { i++; };
            while (aTamont > m_Val_Theta_Amont_Fr[j] && j < N_Tamont) { j++; };

            double m_CTAval = (Math.Max(Math.Min(aTaval, m_Val_Theta_Aval_Fr[N_Taval]), m_Val_Theta_Aval_Fr[0]) - m_Val_Theta_Aval_Fr[i - 1]) / (m_Val_Theta_Aval_Fr[i] - m_Val_Theta_Aval_Fr[i - 1]);
            double m_CTAmont = (Math.Max(Math.Min(aTamont, m_Val_Theta_Amont_Fr[N_Tamont]), m_Val_Theta_Amont_Fr[0]) - m_Val_Theta_Amont_Fr[j - 1]) / (m_Val_Theta_Amont_Fr[j] - m_Val_Theta_Amont_Fr[j - 1]);

            m_Eff_ECS_pc = (1 - m_CTAval) * (1 - m_CTAmont) * m_Matrice_Eff_ECS_Fr[i - 1, j - 1] +
            (1 - m_CTAval) * m_CTAmont * m_Matrice_Eff_ECS_Fr[i - 1, j] +
            m_CTAval * (1 - m_CTAmont) * m_Matrice_Eff_ECS_Fr[i, j - 1] +
            m_CTAval * m_CTAmont * m_Matrice_Eff_ECS_Fr[i, j];

            Qecs_dispo = aQabs * m_Eff_ECS_pc;
        }
        /// <summary>
        /// Returns 0 once downstream is above Tecs_max − 5, otherwise (Tecs_max − T)/(Tecs_max −
        /// Taval_ecs_nom) capped at 1. With max 70 and nominal 55: T 60 gives 10/15 ≈ 0.67, T 66
        /// gives 0, and T 50 gives 20/15, capped to 1.
        /// </summary>
        public double Limitation_Ech(double aTaval)
        {
            if (aTaval > m_Tecs_max - 5) return 0;
            else return Math.Min(1, Math.Max(0, (m_Tecs_max - aTaval)) / (m_Tecs_max - m_Taval_ecs_nom));
        }
        /// <summary>
        /// Pump power is a fixed value whenever any heat is delivered, and zero otherwise.
        /// </summary>
        public double Consommation_Pompe_ECS(double aQfou)
        {
            if (aQfou > 0) return m_Ppompe_ECS;
            else return 0;
        }

        /// <summary>
        /// Heat of 30 with limit 0.67 leaves 20; a demand of 15 is fully served. The available heat
        /// is then zeroed, so a second call without a new recovery returns 0.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTaval, double aRat_puiDispo)
        {
            m_LIM_ecs = Limitation_Ech(aTaval);
            Qecs_dispo = Qecs_dispo * m_LIM_ecs;
            Q_fou = Math.Min(aQreq, Qecs_dispo);
            Wpompe_ecs = Consommation_Pompe_ECS(Q_fou);
            Qecs_dispo = 0;
            return Q_fou;
        }
        #endregion
    }
}
