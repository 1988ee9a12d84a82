// Brought from 046_RE2020 (Core/COMETH_Data_Paroi_Ext_Espace_Tampon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Moteur.Bat.Espace_Tampon;
using RT2012.Extensions.EspaceTampon;

namespace COMETH
{
    /// <summary>
    /// Holds one exterior wall of a buffer space for the engine through
    /// NORBEMEX_Data_Paroi_Ext_Espace_Tampon: orientation, masks, areas and coefficients, and an
    /// angle Beta kept on a 5-step grid. Two private members are created lazily on first read and
    /// refuse null on write. One is a list of walls of the same kind; the other is a solar
    /// buffer-space management object.
    /// </summary>
    public class COMETH_Data_Paroi_Ext_Espace_Tampon : COMETH_Data_Input_Base, NORBEMEX_Data_Paroi_Ext_Espace_Tampon
    {
        #region Constructor

        public COMETH_Data_Paroi_Ext_Espace_Tampon()
            :base()
        {
            m_Name = "Paroi_Espace_Tampon";
        }
        #endregion

        #region Properties

        public int[] Id_Mas { get; set; }
        public int Id_Ori { get; set; }
        public double Rouv_max { get; set; }
        public double Swe_ap { get; set; }
        public double Swe_sp { get; set; }
        public double Tle_ap { get; set; }
        public double Tle_sp { get; set; }
        public double Uue { get; set; }
        public double Aue { get; set; }

        double m_Beta;
        /// <summary>
        /// Both the setter and the getter round to the nearest multiple of 5 by dividing by 5,
        /// rounding with Math.Round's default to-even rule and multiplying back. For example, 33
        /// gives 6.6, then 7, then 35. A midpoint like 12.5 gives 2.5, then 2, then 10, while 17.5
        /// gives 20. Rounding again on read leaves a stored multiple of 5 unchanged.
        /// </summary>
        public double Beta
        {
            get
            {
                return Math.Round(m_Beta / 5, 0) * 5;
            }
            set
            {
                m_Beta = Math.Round(value / 5, 0) * 5;
            }
        }


        #endregion


        #region Class's properties

        List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> m_Paroi_Ext_Espace_Tampon_Collection;
        List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection
        {
            get
            {
                if (m_Paroi_Ext_Espace_Tampon_Collection == null)
                {
                    m_Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();
                }
                return m_Paroi_Ext_Espace_Tampon_Collection;
            }
            set
            {
                // Null is ignored, so once created the list can be replaced but never reset to
                // null through this property.
                if (value != null) m_Paroi_Ext_Espace_Tampon_Collection = value;
            }
        }


        #endregion

        #region Ges_Reg_Espace_Tampon_Solarise_Data_Mapping

        COMETH_Data_Ges_Reg_Espace_Tampon_Solarise m_Ges_Reg_Espace_Tampon_Solarise;
        COMETH_Data_Ges_Reg_Espace_Tampon_Solarise Ges_Reg_Espace_Tampon_Solarise
        {
            get
            {
                if (m_Ges_Reg_Espace_Tampon_Solarise == null) { m_Ges_Reg_Espace_Tampon_Solarise = new COMETH_Data_Ges_Reg_Espace_Tampon_Solarise(); }
                return m_Ges_Reg_Espace_Tampon_Solarise;
            }
            set
            {
                if (value != null) m_Ges_Reg_Espace_Tampon_Solarise = value;
            }
        }

        public NORBEMEX_Ges_Reg_Espace_Tampon_Solarise IGes_Reg_Espace_Tampon_Solarise
        {
            get
            { return m_Ges_Reg_Espace_Tampon_Solarise; }
        }

        #endregion

    }
}
