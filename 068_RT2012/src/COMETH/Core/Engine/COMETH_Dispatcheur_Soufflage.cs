// Brought from 046_RE2020 (Core/Engine/COMETH_Dispatcheur_Soufflage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    public class COMETH_Dispatcheur_Soufflage : COMETH_System_Ventilation_Mecanique
    {
        private const double ToM3h = 3600.0;

        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        /// <summary>
        /// Weight between indoor and outdoor temperature for the air around the supply ducts: 0
        /// uses only the element's Temp_Int, 1 uses only Climat.Theta_ext, and 0.3 with 20 °C
        /// inside and 0 °C outside gives 14 °C.
        /// </summary>
        private double m_b;

        /// <summary>
        /// Supply temperature after duct losses; it is overwritten for each element in
        /// Calcul_T_air_souffle, so after a run it holds the value of the last element in the
        /// collection.
        /// </summary>
        protected double m_T_souf2;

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

        public double T_souf2 => m_T_souf2;

        public COMETH_Dispatcheur_Soufflage()
            : base(null)
        {
        }

        /// <summary>
        /// The base run comes first so that T_air_out and W_air_out hold this step's outlet state
        /// before the duct correction reads them.
        /// </summary>
        public override void Run_System()
        {
            base.Run_System();
            Calcul_T_air_souffle();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        /// <summary>
        /// Each element's supply air relaxes exponentially from the base outlet temperature toward
        /// its local ambient: with T_air_out 30, ambient 10 and an exponent that gives 1 - exp =
        /// 0.1, T_souf2 = 30 - 20 * 0.1 = 28. The collection must be set before Run_System, and
        /// r_Magasin is added in series to each element's R_souf.
        /// </summary>
        private void Calcul_T_air_souffle()
        {
            double r_Magasin = 0.02;
            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in m_Ventil_Specifique_Soufflage_Collection)
            {
                double Temp_ext_local = (1.0 - m_b) * Vent_Spec_Souf.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                double Coef_dperd_int = (1.0 - Vent_Spec_Souf.Ratfuitevc) * Vent_Spec_Souf.A_cond_souf / (Vent_Spec_Souf.R_souf + r_Magasin);
                // Rho_Souff here is the density stored on the element before this call; the
                // updated value is written only a few lines below.
                m_T_souf2 = base.T_air_out() - (base.T_air_out() - Temp_ext_local) * (1.0 - Math.Exp(-Coef_dperd_int / (1006.0 * Vent_Spec_Souf.Rho_Souff * Vent_Spec_Souf.Qv_souf_cond)));
                Vent_Spec_Souf.Temp_Souff = m_T_souf2;
                Vent_Spec_Souf.W_Souff = base.W_air_out();
                // Density from the new supply temperature: at 20 °C, 350.4 / 293 ≈ 1.196, which
                // the next call then uses in its exponent.
                Vent_Spec_Souf.Rho_Souff = 350.4 / (273.0 + m_T_souf2);
                Vent_Spec_Souf.Calcul_Massique_Specifique();
            }
        }

        /// <summary>
        /// Returns the uncorrected base outlet temperature, not T_souf2.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
    }
}
