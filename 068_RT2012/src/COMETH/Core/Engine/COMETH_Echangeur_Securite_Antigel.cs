// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Securite_Antigel.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// <summary>
    /// Wraps another exchanger: raises the air entering it to at least a minimum derived from
    /// T_sec_h_rep_LIM and the wrapped Epsilon, reports the wrapped outlet as its own, and adds the
    /// preheat heat and electric power to its results.
    /// </summary>
    public class COMETH_Echangeur_Securite_Antigel : COMETH_System_Ventilation_Mecanique, I_COMETH_Echangeur_Antigel, I_COMETH_Echangeur
    {
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Souffle_Collection;

        /// <summary>
        /// Epsilon and Calcul_T_Souf go through this object, so it must be set before they are
        /// used.
        /// </summary>
        private I_COMETH_Echangeur m_Echangeur;

        protected double m_T_sec_h_rep_LIM;

        protected double m_P_elec_ech;

        private double m_T_AN;

        private double m_T_Air_Extrait;

        protected double m_T_e_ech_min;

        private double m_Qm_air_neuf;

        private double m_T_Out;

        /// <summary>
        /// Preheated air temperature: the larger of T_AN and m_T_e_ech_min.
        /// </summary>
        protected double m_T_souf_ag;

        private double m_Q_Chaud;

        public I_COMETH_Echangeur Echangeur
        {
            get
            {
                return m_Echangeur;
            }
            set
            {
                m_Echangeur = value;
            }
        }

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Souffle_Collection
        {
            get
            {
                return m_Ventil_Specifique_Souffle_Collection;
            }
            set
            {
                m_Ventil_Specifique_Souffle_Collection = value;
            }
        }

        public double Q_Chaud => m_Q_Chaud;

        public double P_elec_ech
        {
            get
            {
                return m_P_elec_ech;
            }
            set
            {
                m_P_elec_ech = value;
            }
        }

        public double T_sec_h_rep_LIM
        {
            get
            {
                return m_T_sec_h_rep_LIM;
            }
            set
            {
                m_T_sec_h_rep_LIM = value;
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

        public double T_e_ech_min => m_T_e_ech_min;

        /// <summary>
        /// Reads and writes go to the wrapped exchanger; nothing is stored here.
        /// </summary>
        public double Epsilon
        {
            get
            {
                return m_Echangeur.Epsilon;
            }
            set
            {
                m_Echangeur.Epsilon = value;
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

        public int I_rafnoc_active
        {
            get { return this.m_i_rafnoc_active; }
            set { this.m_i_rafnoc_active = value; }
        }

        public int I_rafnoc_System { get; set; }

        /// <summary>
        /// Passes null to the base constructor; the wrapped exchanger and collections are set
        /// afterwards through properties.
        /// </summary>
        public COMETH_Echangeur_Securite_Antigel()
            : base(null)
        {
        }

        public override void Run_System()
        {
            // The base step runs first, and Calcul_T_Souf then reads base.T_air_out().
            base.Run_System();
            Calcul_T_Souf();
        }
        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> dictionary = base.Calcul_Conso_System();
            // Preheat heating: 1006.0 × Qm_air_neuf × rise of the preheated air above T_AN, zero
            // when no rise is needed.
            m_Q_Chaud = 1006.0 * m_Qm_air_neuf * Math.Max(0.0, m_T_souf_ag - m_T_AN);
            // The indexer throws if the base dictionary has no Aux_Ven_Souffle entry.
            dictionary[RT_Poste_Conso_Ventil.Aux_Ven_Souffle] += m_P_elec_ech;
            return dictionary;
        }

        public void Calcul_T_Souf()
        {
            // Minimum inlet temperature; e.g. base outlet −10, limit 0, Epsilon 0.8: −10 + 10/0.8
            // = 2.5.
            m_T_e_ech_min = base.T_air_out() + (m_T_sec_h_rep_LIM - base.T_air_out()) / m_Echangeur.Epsilon;
            m_T_souf_ag = Math.Max(m_T_AN, m_T_e_ech_min);
            // The wrapped exchanger must get the preheated T_AN before its own Calcul_T_Souf, and
            // its outputs are read only after.
            m_Echangeur.T_AN = m_T_souf_ag;
            m_T_Out = base.T_air_out();
            m_Echangeur.Calcul_T_Souf();
            m_T_Out = m_Echangeur.T_air_out();
            m_T_Air_Extrait = m_Echangeur.T_Air_Extrait;
        }

        /// <summary>
        /// Returns the wrapped exchanger's outlet saved by Calcul_T_Souf, not the base value.
        /// </summary>
        public override double T_air_out()
        {
            return m_T_Out;
        }

        public override double W_air_out()
        {
            // Humidity comes straight from Climat.Wesite; the preheat changes temperature only.
            return Climat.Wesite.Valeur;
        }

        /// <summary>
        /// The upstream component sees the base outlet temperature, taken before preheat and
        /// wrapped exchanger.
        /// </summary>
        public override double T_air_in_Prev_Comp()
        {
            return base.T_air_out();
        }
    }
}
