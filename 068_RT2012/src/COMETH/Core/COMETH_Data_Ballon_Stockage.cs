// Brought from 046_RE2020 (Core/COMETH_Data_Ballon_Stockage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
namespace COMETH
{
    /// <summary>
    /// Storage tank description divided into n_zone zones. Each zone has a volume in v_z and a
    /// starting temperature in Theta_initiale_z. Apart from the total volume, every value is plain
    /// settable data.
    /// </summary>
    public class COMETH_Data_Ballon_Stockage : COMETH_Data_Input_Base, NORBEMEX_Data_Ballon_Stockage
    {
        #region champs
        private double[] m_v_z;
        private int m_n_zone;
        #endregion

        #region proprietes
        /// <summary>
        /// Sums the first n_zone entries of v_z on every read. Example: v_z = {0.1, 0.2, 0.3} with
        /// n_zone = 2 gives about 0.3, and n_zone = 0 gives 0. An n_zone larger than v_z.Length
        /// throws IndexOutOfRangeException, and a null v_z throws NullReferenceException as soon as
        /// n_zone is above 0.
        /// </summary>
        public double v_tot
        {
            get
            {
                double wVtot = 0.0;
                for (int i = 0; i < m_n_zone; ++i)
                {
                    wVtot = wVtot + m_v_z[i];
                }
                return wVtot;
            }
        }
        public double[] v_z
        {
            get
            {
                return m_v_z;
            }
            set
            {
                m_v_z = value;
            }
        }
        public double[] Theta_initiale_z { get; set; }
        public double b_sto_e { get; set; }
        public double UA_S { get; set; }
        /// <summary>
        /// Must be kept consistent with v_z, because v_tot reads exactly this many entries from it.
        /// Setting one without the other can make v_tot throw or ignore zones.
        /// </summary>
        public int n_zone
        {
            get
            {
                return m_n_zone;
            }
            set
            {
                m_n_zone = value;
            }
        }

        public double Theta_Max { get; set; }

        #region NORBEMEX_Data_Ballon_Stockage Members

        public double hech_base { get; set; }
        public double hech_appoint { get; set; }
        #endregion
        #endregion

        #region constructeurs
        public COMETH_Data_Ballon_Stockage()
            : base()
        {
            m_Name = "Ballon_Stockage";
        }
        #endregion
    }
}
