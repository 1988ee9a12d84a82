// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Detaille.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    public class COMETH_Echangeur_Detaille : COMETH_System_Ventilation_Mecanique, I_COMETH_Echangeur, I_COMETH_Echangeur_Detaille
    {
        /// <summary>
        /// Signature shared by the three efficiency methods below. Calcul_Epsilon_Echangeur holds
        /// the one in use, and Calcul_T_Souf invokes it.
        /// </summary>
        public delegate double D_Calcul_Epsilon_Echangeur(double aNUT, double aC);

        public D_Calcul_Epsilon_Echangeur Calcul_Epsilon_Echangeur;

        private double m_Epsilon;

        private double m_UA;

        /// <summary>
        /// Calcul_T_Souf takes Cmin and Cmax from the two capacities by absolute value, but divides
        /// the final scaling by the signed C_air_neuf.
        /// </summary>
        private double m_C_air_repris_rejete;

        private double m_C_air_neuf;

        private int m_i_rafnoc_System;

        private double m_T_AN;

        private double m_T_Air_Extrait;

        protected double m_T_souf_echangeur;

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
        public double Q_Chaud => 0.0;

        public int I_rafnoc_System
        {
            get { return m_i_rafnoc_System; }
            set { m_i_rafnoc_System = value; }
        }
        public COMETH_Echangeur_Detaille()
            : base(null)
        {
        }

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
        /// C_min is Cmin, C_r is Cmin/Cmax and NTU = UA/Cmin. Epsilon is recomputed on every call, so
        /// a value set through the property is overwritten. Calcul_Epsilon_Echangeur must be
        /// assigned unless I_rafnoc_System is 1.
        /// </summary>
        public void Calcul_T_Souf()
        {
            // Example: UA 200, C_air_neuf 100 and C_air_repris_rejete 150 give Cmin 100, C_r ≈
            // 0.667 and NTU 2, so counterflow gives ε ≈ 0.740. With T_AN 0 and a base value of 20,
            // the supply is ≈ 14.8 and the extract ≈ 5.2. A Cmin of 0 makes NTU infinite, or NaN
            // when UA is also 0.
            double C_min = Math.Min(Math.Abs(m_C_air_neuf), Math.Abs(m_C_air_repris_rejete));
            double C_r = C_min / Math.Max(Math.Abs(m_C_air_neuf), Math.Abs(m_C_air_repris_rejete));
            if (I_rafnoc_System == 1)
            {
                m_Epsilon = 0.0;
            }
            else
            {
                double aNUT = m_UA / C_min;
                m_Epsilon = Calcul_Epsilon_Echangeur(aNUT, C_r);
            }

            // The change is scaled by Cmin/C_air_neuf, so when the fresh-air side has the larger
            // capacity the supply moves less than ε of the gap.
            m_T_souf_echangeur = T_AN + Epsilon * (base.T_air_out() - T_AN) * C_min / C_air_neuf;
            m_T_Air_Extrait = base.T_air_out() - Epsilon * (base.T_air_out() - T_AN) * C_min / C_air_neuf;
        }

        /// <summary>
        /// Counterflow form. A C of exactly 1 makes the general form 0/0, so it takes the separate
        /// limit NTU/(NTU+1); for example, NTU 2 gives 0.667.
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
        /// Parallel-flow form. For example, NTU 2 and C 1 give (1 − e^−4)/2 ≈ 0.491.
        /// </summary>
        public double Calcul_Epsilon_Echangeur_Courant_Parallele(double aNUT, double aC)
        {
            return (1.0 - Math.Exp(-aNUT * (1.0 + aC))) / (1.0 + aC);
        }

        /// <summary>
        /// Cross-flow form. An aC of 0 makes the middle term 0/0, so the result is NaN.
        /// </summary>
        public double Calcul_Epsilon_Echangeur_Courant_Croise(double aNUT, double aC)
        {
            return 1.0 / (1.0 / (1.0 - Math.Exp(-aNUT)) + aC / (1.0 - Math.Exp(-aNUT * aC)) - 1.0 / aNUT);
        }

        public override double T_air_out()
        {
            return m_T_souf_echangeur;
        }

        public override double W_air_out()
        {
            // Moisture leaving is Climat.Wesite.Valeur, whatever the efficiency.
            return Climat.Wesite.Valeur;
        }

        public override double T_air_in_Prev_Comp()
        {
            // The base value from before the exchanger, while T_air_out returns the value after
            // it.
            return base.T_air_out();
        }
    }
}
