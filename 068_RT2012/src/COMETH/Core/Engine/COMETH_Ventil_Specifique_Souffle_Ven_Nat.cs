// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Souffle_Ven_Nat.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    public class COMETH_Ventil_Specifique_Souffle_Ven_Nat : COMETH_Ventil_Specifique_Base_Souffle, IMoteur_Ventil_Specifique_Souffle
    {
        // variables membres
        protected double m_Qv_souf_dep;
        /// <summary>
        /// Leak flow. It enters m_Qv_souf scaled by m_Ratfuitevc and enters m_Qv_souf_cond in full.
        /// </summary>
        protected double m_Qv_souf_fuite;
        protected double m_C_vent_Qv;
        protected double m_Qv_souf_max;


        // constructeur
        public COMETH_Ventil_Specifique_Souffle_Ven_Nat()
        { }

        public double Qv_souf_max
        {
            get => m_Qv_souf_max;
            set => m_Qv_souf_max = value;
        }

        public double Qv_souf_dep
        {
            get
            {
                return m_Qv_souf_dep;
            }
            set
            {
                m_Qv_souf_dep = value;
            }
        }
        public double Qv_souf_fuite
        {
            get
            {
                return m_Qv_souf_fuite;
            }
            set
            {
                m_Qv_souf_fuite = value;
            }
        }
        public double C_vent_Qv
        {
            get
            {
                return m_C_vent_Qv;
            }
            set
            {
                m_C_vent_Qv = value;
            }
        }
        public void Calcul_Debits_Volumiques()
        {
            // For example, m_Qv_souf_dep 100, m_Qv_souf_fuite 20 and m_Ratfuitevc 0.5 give
            // m_Qv_souf 110 and m_Qv_souf_cond 120.
            this.m_Qv_souf = this.m_Qv_souf_dep + m_Ratfuitevc * this.m_Qv_souf_fuite;
            this.m_Qv_souf_cond = this.m_Qv_souf_dep + this.m_Qv_souf_fuite;
        }
        public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
        {
            // Accumulates into the shared total, so each blowing element should be called once per
            // step to avoid counting it twice.
            aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
        }
    }
}
