// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Simple.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// <summary>
    /// Fixed-effectiveness heat-recovery exchanger, the exchanger of COMETH_Echangeur_ByPass
    /// without its bypass test. No moisture is exchanged and no heat is reported.
    /// </summary>
    public class COMETH_Echangeur_Simple : COMETH_System_Ventilation_Mecanique, I_COMETH_Echangeur
    {
        private double m_Epsilon;

        private double m_T_AN;

        private double m_T_Air_Extrait;

        protected double m_T_souf_echangeur;

        private int m_i_rafnoc_system;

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

        public double Q_Chaud => 0.0;

        public int I_rafnoc_System
        {
            get { return m_i_rafnoc_system; }
            set { m_i_rafnoc_system = value; }
        }

        public COMETH_Echangeur_Simple()
            : base(null)
        {
        }

        public override void Run_System()
        {
            base.Run_System();
            Calcul_T_Souf();
        }

        /// <summary>
        /// Supply rises from T_AN towards base.T_air_out() by the effectiveness, and the extract
        /// outlet falls by the same amount. I_rafnoc_System = 1 (night cooling) forces zero recovery.
        /// </summary>
        public void Calcul_T_Souf()
        {
            double Epsilon_Effectif = Epsilon;
            if (I_rafnoc_System == 1)
            {
                Epsilon_Effectif = 0.0;
            }

            m_T_souf_echangeur = T_AN + Epsilon_Effectif * (base.T_air_out() - T_AN);
            m_T_Air_Extrait = base.T_air_out() - Epsilon_Effectif * (base.T_air_out() - T_AN);
        }

        public override double T_air_out()
        {
            return m_T_souf_echangeur;
        }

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
