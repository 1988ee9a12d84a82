using System;
using System.Collections.Generic;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    /// <summary>
    /// Extract fan stage: mixes the air from each extract vent, accounting for leakage and duct
    /// exchange with outside air, then adds fan heat.
    /// </summary>
    class COMETH_Ventilateur_Extraction : COMETH_System_Ventilation_Mecanique
    {
        #region Constantes
        private const double ToM3h = 3600f;
        #endregion
        #region Attributs

        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection; // Liste des bouches d'extraction
        private double m_b;                    // coefficient de prise en compte de l'influence de la température extérieure sur la température ŕ la sortie du caisson VMC
        protected double m_T_extr1;             // Température de l’air repris sans l’influence des auxiliaires de ventilation [°C]
        protected double m_T_extr2;             // Température de l’air repris avec l’influence de la puissance des auxiliaires de ventilation sur [°C]
        protected double m_W_air_out;           // teneur en eau de l'air repris [kg/kg d'air]
        protected double m_C_vent;              // Consommation électrique du ventilateur d'extraction [W]

        #endregion
        #region Accesseurs

        public List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get
            {
                return m_Ventil_Specifique_Repris_Collection;
            }
            set
            {
                m_Ventil_Specifique_Repris_Collection = value;
            }
        }

        public double b
        {
            get
            {
                return m_b;
            }
            set
            {
                m_b = value;
            }
        }

        public double T_extr1
        {
            get
            {
                return m_T_extr1;
            }
        }
        
        public double T_extr2
        {
            get
            {
                return m_T_extr2;
            }
        }

        public double C_vent
        {
            get
            {
                return m_C_vent;
            }
            set
            {
                m_C_vent = value;
            }
        }

        #endregion
        #region Constructeurs

        public COMETH_Ventilateur_Extraction()
            : base(null)
        {

        }

        #endregion
        #region Méthodes

        override public void Run_System()
        {
            base.Run_System();
            // Both methods iterate the vent list, so it must be set (non-null) before Run_System.
            Calcul_T_air_repris();
            Calcul_W_air_repris();
        }
     
        override public Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> laux = base.Calcul_Conso_System();
            laux[RT_Poste_Conso_Ventil.Aux_Ven_Repris] += m_C_vent;

            return (laux);
        }

        private void Calcul_T_air_repris()
        {
            double lA_fuite = 0.02;      // Valeur par défaut
            double lTcaisson = 0;         // Température de l'air dans le caisson avant qu'il soit ajusté par la puissance des auxiliaires de ventilation
            double lDebit_Total = 0;      // Débit total traversant le caisson
            double lTent_empl = 0;        // Température intérieure d'un emplacement
            double lDebit_Cumule = 0;     // Débit total d'entrée de l'air des emplacements
            double lT_Air_Entree = 0;     // Température corrigée d'entrée de l'air dans les emplacements
            double lDebit_Fuites = 0;     // Débit de fuites cumulé

            //Debit total dans le caisson
            foreach (IMoteur_Ventil_Specifique_Repris laData_Ventilation_collection in m_Ventil_Specifique_Repris_Collection)
            {
                lTent_empl += (laData_Ventilation_collection.Qv_rep * laData_Ventilation_collection.Temp_Int);
                lDebit_Cumule += laData_Ventilation_collection.Qv_rep;
                lDebit_Fuites += (laData_Ventilation_collection.Qv_rep_cond - laData_Ventilation_collection.Qv_rep);
            }

            //Boucle sur tous les locaux d'un m-ęme logement
            foreach (IMoteur_Ventil_Specifique_Repris laData_Ventilation_collection in m_Ventil_Specifique_Repris_Collection)
            {
                // Debit massique
                double lQ = (1f - laData_Ventilation_collection.Ratfuitevc) * laData_Ventilation_collection.A_cond_rep;
                // lA_fuite is added to the duct resistance so that lNTU stays finite when R_rep is
                // zero.
                double lNTU = lQ / (laData_Ventilation_collection.R_rep + lA_fuite);

                //température d'entrée d'air de l'emplacement i prenant en compte la température extérieure et le pourcentage de pénétration d'air extérieur
                double lTin = (1f - m_b) * laData_Ventilation_collection.Temp_Int + m_b * Climat.Theta_ext.Valeur;

                //Température de sortie de l'air de l'emplacement i
                double Tsort;

                //Débit prenant en compte le débit de fuites
                double lDebit = laData_Ventilation_collection.Qv_rep_cond;

                //Température corrigée d'entrée d'air
                lT_Air_Entree = (lTent_empl + (1f - laData_Ventilation_collection.Ratfuitevc) * lDebit_Fuites * lTin) / (lDebit_Cumule + (1f - laData_Ventilation_collection.Ratfuitevc) * lDebit_Fuites);

                // Calcul de la température de sortie de l'air de l'emplacement i
                Tsort = lT_Air_Entree - (lT_Air_Entree - lTin) * (1f - Math.Exp(-lNTU / (1006 * Math.Abs(laData_Ventilation_collection.Rho_Int * lDebit))));
                lTcaisson += Tsort * laData_Ventilation_collection.Rho_Int * lDebit;
                lDebit_Total += laData_Ventilation_collection.Rho_Int * lDebit;
            }

            // Mass-weighted mix of the vent outlets. An empty list or zero flow gives NaN.
            m_T_extr1 = lTcaisson / lDebit_Total;
            // 80% of the fan power goes into the air. Example: 50 W over 0.05 kg/s gives
            // 0.8*50/(1006*0.05), about 0.8 K.
            m_T_extr2 = m_T_extr1 + 0.8 * m_C_vent / (1006 * Math.Abs(lDebit_Total));
        }

        private void Calcul_W_air_repris()
        {
            //caractéristique du caisson
            //teneur d'eau: moyenne arithmétique

            double lproduit_Wint_debit = 0;
            double ldebit_total = 0;
            foreach (IMoteur_Ventil_Specifique_Repris laData_Ventilation_collection in m_Ventil_Specifique_Repris_Collection)
            {
                lproduit_Wint_debit += laData_Ventilation_collection.W_Int * laData_Ventilation_collection.Rho_Int * laData_Ventilation_collection.Qv_rep_cond; //W * rho_air * Debit
                ldebit_total += laData_Ventilation_collection.Rho_Int * laData_Ventilation_collection.Qv_rep_cond;
            }
            // Mass-weighted mean humidity, despite the comment above. Zero total flow gives NaN.
            m_W_air_out = lproduit_Wint_debit / ldebit_total;
        }

        override public double T_air_out()
        {
            return (m_T_extr2);
        }

        override public double W_air_out()
        {
            return (m_W_air_out);
        }
        
        override public double T_air_in_Prev_Comp()
        {
            return (base.T_air_in_Prev_Comp());
        }
        #endregion
    }
}
