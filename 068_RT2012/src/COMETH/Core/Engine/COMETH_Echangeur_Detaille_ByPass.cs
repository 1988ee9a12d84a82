// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Detaille_ByPass.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH
{
    public class COMETH_Echangeur_Detaille_ByPass : COMETH_System_Ventilation_Mecanique, I_COMETH_Echangeur_ByPass, I_COMETH_Echangeur, I_COMETH_Echangeur_Detaille
    {
        /// <summary>
        /// Signature shared by the three efficiency methods below. Calcul_Epsilon_Echangeur holds
        /// the one in use and must be assigned for any run where I_rafnoc_System is not 1.
        /// </summary>
        public delegate double D_Calcul_Epsilon_Echangeur(double aNUT, double aC);

        public D_Calcul_Epsilon_Echangeur Calcul_Epsilon_Echangeur;

        /// <summary>
        /// Return terminals averaged by Epsilon_ByPass. It must be assigned before a run where
        /// I_rafnoc_System is not 1.
        /// </summary>
        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;

        private double m_Epsilon;

        private double m_UA;

        private double m_C_air_repris_rejete;

        private double m_C_air_neuf;

        /// <summary>
        /// Winter and summer thresholds form two pairs. The winter pair applies when any return
        /// terminal has a nonzero Aut_Ch_Int.
        /// </summary>
        private double m_T_ext_bp_hiver;

        private double m_T_ext_bp_ete;

        private double m_T_int_bp_hiver;

        private double m_T_int_bp_ete;

        private double m_T_AN;

        private double m_T_Air_Extrait;

        /// <summary>
        /// Post-exchanger supply temperature, 0 until the first Calcul_T_Souf, and readable by
        /// derived types.
        /// </summary>
        protected double m_T_souf_echangeur;

        private int m_i_rafnoc_System;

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

        public double UA
        {
            get
            {
                return m_UA;
            }
            set
            {
                m_UA = value;
            }
        }

        public double C_air_repris_rejete
        {
            get
            {
                return m_C_air_repris_rejete;
            }
            set
            {
                m_C_air_repris_rejete = value;
            }
        }

        public double C_air_neuf
        {
            get
            {
                return m_C_air_neuf;
            }
            set
            {
                m_C_air_neuf = value;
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

        public double Q_Chaud => 0.0;

        public int I_rafnoc_System
        {
            get { return m_i_rafnoc_System; }
            set { m_i_rafnoc_System = value; }
        }

        /// <summary>
        /// Passes null to the base constructor, so the capacities, UA, thresholds and terminals all
        /// arrive through setters.
        /// </summary>
        public COMETH_Echangeur_Detaille_ByPass()
            : base(null)
        {
        }

        /// <summary>
        /// The base run comes first so that base.T_air_out() is current for this step when
        /// Calcul_T_Souf reads it.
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
        /// Computes ε from NTU and C_r as the non-bypass exchanger does, then lets Epsilon_ByPass
        /// choose between 0 and that ε. Example: UA 200 and capacities 100 and 150 give NTU 2 and
        /// C_r ≈ 0.667. If the bypass test fails, counterflow ε ≈ 0.740 moves a supply from T_AN 0
        /// toward 20 to ≈ 14.8.
        /// </summary>
        public void Calcul_T_Souf()
        {
            double C_min = Math.Min(Math.Abs(m_C_air_neuf), Math.Abs(m_C_air_repris_rejete));
            double C_r = C_min / Math.Max(Math.Abs(m_C_air_neuf), Math.Abs(m_C_air_repris_rejete));
            double Epsilon_Effectif ;
            // With an I_rafnoc_System of 1, m_Epsilon keeps its previous value, and neither the
            // delegate nor Epsilon_ByPass runs.
            if (I_rafnoc_System == 1)
            {
                Epsilon_Effectif = 0.0;
            }
            else
            {
                double aNUT = m_UA / C_min;
                // m_Epsilon must be updated before Epsilon_ByPass is called, because that method
                // returns the Epsilon property.
                m_Epsilon = Calcul_Epsilon_Echangeur(aNUT, C_r);
                Epsilon_Effectif = Epsilon_ByPass();
            }

            // Epsilon_Effectif is either 0 or the new ε. The supply change is Epsilon_Effectif·Cmin/C_air_neuf times the
            // gap between base.T_air_out() and T_AN.
            m_T_souf_echangeur = T_AN + Epsilon_Effectif * (base.T_air_out() - T_AN) * C_min / C_air_neuf;
            // The extract moves down by the same amount the supply moves up, so the two changes
            // mirror each other around base.T_air_out() and T_AN.
            m_T_Air_Extrait = base.T_air_out() - Epsilon_Effectif * (base.T_air_out() - T_AN) * C_min / C_air_neuf;
        }

        /// <summary>
        /// Counterflow form. A C of exactly 1 takes the NTU/(NTU+1) limit to avoid 0/0.
        /// </summary>
        public double Calcul_Epsilon_Echangeur_Contre_Courant(double aNUT, double aC)
        {
            if (aC == 1.0)
            {
                return aNUT / (aNUT + 1.0);
            }

            return (1.0 - Math.Exp(-aNUT * (1.0 - aC))) / (1.0 - aC * Math.Exp(-aNUT * (1.0 - aC)));
        }

        /// <summary>
        /// Parallel-flow form. At large NTU it approaches 1/(1+C); for C 1 that is 0.5.
        /// </summary>
        public double Calcul_Epsilon_Echangeur_Courant_Parallele(double aNUT, double aC)
        {
            return (1.0 - Math.Exp(-aNUT * (1.0 + aC))) / (1.0 + aC);
        }

        /// <summary>
        /// Cross-flow form. An aC of 0 gives 0/0 in the middle term and a NaN result.
        /// </summary>
        public double Calcul_Epsilon_Echangeur_Courant_Croise(double aNUT, double aC)
        {
            return 1.0 / (1.0 / (1.0 - Math.Exp(-aNUT)) + aC / (1.0 - Math.Exp(-aNUT * aC)) - 1.0 / aNUT);
        }

        /// <summary>
        /// Returns 0 for bypass, otherwise the current Epsilon. T_Int_Moyenne is the mass-flow-weighted
        /// indoor temperature over the return terminals. An empty collection gives NaN and no
        /// bypass; a null one throws.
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
                // A single terminal with a nonzero Aut_Ch_Int selects the winter thresholds for
                // the whole collection.
                if (Vent_Spec_Rep.Aut_Ch_Int != 0)
                {
                    Is_Hiver = true;
                }
            }

            double T_Int_Moyenne = Somme_T_Debits / Somme_Debits;
            // Here the first condition compares the mean indoor temperature with outdoor
            // Theta_ext, not with T_AN. Example in summer: mean 26, outdoor 22, T_ext_bp_ete 18
            // and T_int_bp_ete 24 return 0. An outdoor value of 27 returns Epsilon.
            if (Is_Hiver)
            {
                if (T_Int_Moyenne > Climat.Theta_ext.Valeur && Climat.Theta_ext.Valeur > T_ext_bp_hiver && T_Int_Moyenne > T_int_bp_hiver)
                {
                    return 0.0;
                }

                return Epsilon;
            }

            if (T_Int_Moyenne > Climat.Theta_ext.Valeur && Climat.Theta_ext.Valeur > T_ext_bp_ete && T_Int_Moyenne > T_int_bp_ete)
            {
                return 0.0;
            }

            return Epsilon;
        }

        /// <summary>
        /// Returns the post-exchanger supply computed in Calcul_T_Souf.
        /// </summary>
        public override double T_air_out()
        {
            return m_T_souf_echangeur;
        }

        /// <summary>
        /// The base value from before the exchanger, which is the same quantity Calcul_T_Souf moves
        /// toward.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }

        /// <summary>
        /// Moisture leaving is Climat.Wesite.Valeur, whether the exchanger is bypassed or not.
        /// </summary>
        public override double W_air_out()
        {
            return Climat.Wesite.Valeur;
        }
    }
}
