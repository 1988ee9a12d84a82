// Brought from 046_RE2020 (Core/Engine/COMETH_Boite_Melange_DAC.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Mixing box: it runs the underlying ventilation system, then blends that system's outlet with
    /// fresh air by mass flow. Qm_souf_cond must be nonzero because both blends divide by it.
    /// </summary>
    public class COMETH_Boite_Melange_DAC : COMETH_System_Ventilation_Mecanique
    {
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        private double m_Qm_air_neuf;

        private double m_Qm_souf_cond;

        protected double m_T_souf_mel;

        protected double m_W_mel;

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get
            {
                return m_Ventil_Specifique_Soufflage_Collection;
            }
            set
            {
                m_Ventil_Specifique_Soufflage_Collection = value;
            }
        }

        public double Qm_air_neuf
        {
            get
            {
                return m_Qm_air_neuf;
            }
            set
            {
                m_Qm_air_neuf = value;
            }
        }

        public double Qm_souf_cond
        {
            get
            {
                return m_Qm_souf_cond;
            }
            set
            {
                m_Qm_souf_cond = value;
            }
        }

        public COMETH_Boite_Melange_DAC()
            : base(null)
        {
        }

        public override void Run_System()
        {
            // The base run must come first, because both blends read the outlet values it
            // produces.
            base.Run_System();
            Calcul_T_mel();
            Calcul_W_mel();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        private void Calcul_T_mel()
        {
            // The recirculated share (Qm_souf_cond - Qm_air_neuf) takes the base's pre-component
            // temperature; the fresh share takes the base outlet temperature. Example: total 4,
            // fresh 1, 22 °C and 10 °C give (22·3 + 10·1)/4 = 19 °C. The explicit base calls
            // bypass the overrides below.
            m_T_souf_mel = (base.T_air_in_Prev_Comp() * (Qm_souf_cond - Qm_air_neuf) + base.T_air_out() * Qm_air_neuf) / Qm_souf_cond;
        }

        private void Calcul_W_mel()
        {
            // Fresh air carries the site's outdoor humidity; the rest carries the humidity of
            // m_Systeme's outlet.
            m_W_mel = (Climat.Wesite.Valeur * Qm_air_neuf + m_Systeme.W_air_out() * (Qm_souf_cond - Qm_air_neuf)) / Qm_souf_cond;
        }

        /// <summary>
        /// After mixing, callers asking for the pre-component temperature get the base system's
        /// outlet temperature.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }

        public override double T_air_out()
        {
            return m_T_souf_mel;
        }

        public override double W_air_out()
        {
            return m_W_mel;
        }
    }
}
