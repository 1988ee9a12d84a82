// Brought from 046_RE2020 (Core/COMETH_Data_Espace_Tampon_Solarise.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.EspaceTampon;
using COMETH.Moteur.Bat.Espace_Tampon;

namespace COMETH
{
    /// <summary>
    /// Holds the input values for a buffer space with solar gains: numeric surface, capacity,
    /// transfer and volume values, one regulation object and a list of outer walls. The constructor
    /// creates both the regulation object and an empty wall list, so neither is null until a caller
    /// assigns null. The interface property IGes_Reg_Espace_Tampon_Solarise returns the same
    /// regulation object as Ges_Reg_Espace_Tampon_Solarise. Replacing it through the setter
    /// therefore also changes what the interface side sees.
    /// </summary>
    public class COMETH_Data_Espace_Tampon_Solarise : COMETH_Data_Input_Base, NORBEMEX_Data_Espace_Tampon_Solarise
    {

        #region Attributes

        private COMETH_Data_Ges_Reg_Espace_Tampon_Solarise m_Ges_Reg_Espace_Tampon_Solarise;
        private List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> m_Paroi_Ext_Espace_Tampon_Collection;

        #endregion

        #region Constructor

        public COMETH_Data_Espace_Tampon_Solarise()
        {
            m_Ges_Reg_Espace_Tampon_Solarise = new COMETH_Data_Ges_Reg_Espace_Tampon_Solarise();
            // Starts empty rather than null, so callers can add walls straight away.
            m_Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();
        }

        #endregion

        #region Properties

        public double A_et { get; set; }
        public double Cm_et_surf { get; set; }
        public double Httfet { get; set; }
        public double Uet_pb { get; set; }
        public double Coef_b_et { get; set; }
        public double Volet { get; set; }
        public double Qv_et_base { get; set; }

        #endregion

        #region Class's properties

        public COMETH_Data_Ges_Reg_Espace_Tampon_Solarise Ges_Reg_Espace_Tampon_Solarise
        {
            get
            { return m_Ges_Reg_Espace_Tampon_Solarise; }

            set
            { m_Ges_Reg_Espace_Tampon_Solarise = value; }
        }

        public List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection
        {
            get
            { return m_Paroi_Ext_Espace_Tampon_Collection; }

            // Replaces the whole list, and the object keeps the caller's list instance. Later
            // changes the caller makes to that list are seen here.
            set
            { m_Paroi_Ext_Espace_Tampon_Collection = value; }
        }

        #endregion

        #region NORBEMEX_Espace_Tampon_Solarise implementation

        public NORBEMEX_Ges_Reg_Espace_Tampon_Solarise IGes_Reg_Espace_Tampon_Solarise
        {
            // Read-only view of the same field. It has no setter, so the object can only be
            // replaced through the class property.
            get
            { return m_Ges_Reg_Espace_Tampon_Solarise; }
        }

        #endregion
    }
}
