// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_ByPass.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH
{
    public class COMETH_Echangeur_ByPass : COMETH_System_Ventilation_Mecanique, I_COMETH_Echangeur_ByPass, I_COMETH_Echangeur
    {
        /// <summary>
        /// Return terminals whose flows and indoor temperatures Epsilon_ByPass averages. It must be
        /// assigned before Run_System.
        /// </summary>
        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;

        private double m_Epsilon;

        private double m_T_ext_bp_hiver;

        private double m_T_ext_bp_ete;

        private double m_T_int_bp_hiver;

        private double m_T_int_bp_ete;

        private double m_T_AN;

        private double m_T_Air_Extrait;

        /// <summary>
        /// Supply temperature after the exchanger, stored by Calcul_T_Souf and returned by
        /// T_air_out. It is protected so derived types can read it, and it stays 0 until the first
        /// run.
        /// </summary>
        protected double m_T_souf_echangeur;

        private int m_i_rafnoc_system;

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

        public double T_AN
        {
            get
            {
                return m_T_AN;
            }
            set
            {
                m_T_AN = value;
            }
        }

        public double T_Air_Extrait => m_T_Air_Extrait;

        public double Epsilon
        {
            get
            {
                return m_Epsilon;
            }
            set
            {
                m_Epsilon = value;
            }
        }

        public double T_ext_bp_hiver
        {
            get
            {
                return m_T_ext_bp_hiver;
            }
            set
            {
                m_T_ext_bp_hiver = value;
            }
        }

        public double T_int_bp_hiver
        {
            get
            {
                return m_T_int_bp_hiver;
            }
            set
            {
                m_T_int_bp_hiver = value;
            }
        }

        public double T_ext_bp_ete
        {
            get
            {
                return m_T_ext_bp_ete;
            }
            set
            {
                m_T_ext_bp_ete = value;
            }
        }

        public double T_int_bp_ete
        {
            get
            {
                return m_T_int_bp_ete;
            }
            set
            {
                m_T_int_bp_ete = value;
            }
        }

        /// <summary>
        /// Always 0.
        /// </summary>
        public double Q_Chaud => 0.0;

        public int I_rafnoc_System
        {
            get { return m_i_rafnoc_system; }
            set { m_i_rafnoc_system = value; }
        }

        /// <summary>
        /// Passes null to the base constructor, so this object's parameters arrive only through its
        /// setters.
        /// </summary>
        public COMETH_Echangeur_ByPass()
            : base(null)
        {
        }

        /// <summary>
        /// The base run comes first so that base.T_air_out() holds this step's pre-exchanger value
        /// when Calcul_T_Souf reads it.
        /// </summary>
        public override void Run_System()
        {
            base.Run_System();
            Calcul_T_Souf();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        /// <summary>
        /// Moves the supply from T_AN toward base.T_air_out() by the effective efficiency, and
        /// moves the extract the same amount the other way. Example: T_AN 0, base 20 and efficiency
        /// 0.8 give supply 16 and extract 4. With efficiency 0 the supply equals T_AN and the
        /// extract stays at 20.
        /// </summary>
        public void Calcul_T_Souf()
        {
            double Epsilon_Effectif = Epsilon_ByPass();
            // An I_rafnoc_System of 1 forces the efficiency to 0 whatever the bypass test
            // returned, though Epsilon_ByPass has still been run before this check.
            if (I_rafnoc_System == 1)
            {
                Epsilon_Effectif = 0.0;
            }

            m_T_souf_echangeur = T_AN + Epsilon_Effectif * (base.T_air_out() - T_AN);
            m_T_Air_Extrait = base.T_air_out() - Epsilon_Effectif * (base.T_air_out() - T_AN);
        }

        /// <summary>
        /// Returns 0 for full bypass, otherwise Epsilon. T_Int_Moyenne is the mass-flow-weighted indoor
        /// temperature over the return terminals. A null collection throws. An empty one gives 0/0
        /// = NaN, every comparison then fails and Epsilon is returned.
        /// </summary>
        private double Epsilon_ByPass()
        {
            bool Is_Hiver = false;
            double Somme_T_Debits = 0.0;
            double Somme_Debits = 0.0;
            foreach (IMoteur_Ventil_Specifique_Repris Vent_Spec_Rep in m_Ventil_Specifique_Repris_Collection)
            {
                Somme_T_Debits += Vent_Spec_Rep.Temp_Int * Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
                Somme_Debits += Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
                // A single terminal with a nonzero Aut_Ch_Int is enough to switch the test to the
                // winter thresholds.
                if (Vent_Spec_Rep.Aut_Ch_Int != 0)
                {
                    Is_Hiver = true;
                }
            }

            double T_Int_Moyenne = Somme_T_Debits / Somme_Debits;
            // Bypass needs all three conditions: mean indoor above T_AN, outdoor Theta_ext above
            // the seasonal outdoor threshold, and mean indoor above the seasonal indoor threshold.
            // Example in winter: mean 24, T_AN 18, outdoor 20 and thresholds 15 and 22 return 0.
            if (Is_Hiver)
            {
                if (T_Int_Moyenne > T_AN && Climat.Theta_ext.Valeur > T_ext_bp_hiver && T_Int_Moyenne > T_int_bp_hiver)
                {
                    return 0.0;
                }

                return Epsilon;
            }

            if (T_Int_Moyenne > T_AN && Climat.Theta_ext.Valeur > T_ext_bp_ete && T_Int_Moyenne > T_int_bp_ete)
            {
                return 0.0;
            }

            return Epsilon;
        }

        /// <summary>
        /// Returns the post-exchanger supply. T_air_in_Prev_Comp returns the base value from before
        /// the exchanger.
        /// </summary>
        public override double T_air_out()
        {
            return m_T_souf_echangeur;
        }

        /// <summary>
        /// Moisture leaving is Climat.Wesite.Valeur, whatever the efficiency.
        /// </summary>
        public override double W_air_out()
        {
            return Climat.Wesite.Valeur;
        }

        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
    }
}
