// Brought from 046_RE2020 (Core/Engine/COMETH_Boite_Melange_DAV.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Mixing box variant where the fresh-air temperature comes from T_AN instead of from the base
    /// system. Qm_souf_cond must be nonzero because both blends divide by it.
    /// </summary>
    public class COMETH_Boite_Melange_DAV : COMETH_System_Ventilation_Mecanique
    {
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        private double m_Qm_air_neuf;

        private double m_Qm_souf_cond;

        private double m_T_AN;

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

        /// <summary>
        /// Fresh-air temperature used in the blend; it must be set before Run_System, otherwise its
        /// default of 0 is mixed in.
        /// </summary>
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

        public COMETH_Boite_Melange_DAV()
            : base(null)
        {
        }

        public override void Run_System()
        {
            // The base run comes first, because the mix reads base.T_air_out() and
            // m_Systeme.W_air_out().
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
            // The base outlet temperature is weighted by the recirculated flow and T_AN by the
            // fresh flow. Example: total 5, fresh 2, base 24 °C and T_AN 4 °C give (24·3 + 4·2)/5
            // = 16 °C.
            m_T_souf_mel = (base.T_air_out() * (Qm_souf_cond - Qm_air_neuf) + T_AN * Qm_air_neuf) / Qm_souf_cond;
        }

        private void Calcul_W_mel()
        {
            // Same blend as for temperature: outdoor humidity for the fresh air, m_Systeme's
            // outlet humidity for the rest.
            m_W_mel = (Climat.Wesite.Valeur * Qm_air_neuf + m_Systeme.W_air_out() * (Qm_souf_cond - Qm_air_neuf)) / Qm_souf_cond;
        }

        /// <summary>
        /// After mixing, T_air_in_Prev_Comp returns the unmixed base outlet, while T_air_out and
        /// W_air_out below return the mixed values.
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
