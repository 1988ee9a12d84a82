// Brought from 046_RE2020 (Core/COMETH_Data_Assemblage_Ballon_SSC.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Tank assembly variant identified by its name string
    /// "Assemblage_Ballon_SSC_ap_ch_Independant". It adds only that name and a read-only view of
    /// the inherited tank field.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant : COMETH_Data_Assemblage_Ballon_Generateur
    {
        #region proprietes
        /// <summary>
        /// Read-only alias of the inherited Assemblage_Ballon property. Both return the same
        /// m_Assemblage_Ballon, so a value set through the base setter shows here too, and both
        /// return null until one is set.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon IAssemblage_Ballon
        {
            get
            {
                return m_Assemblage_Ballon;
            }
        }
        #endregion

        #region constructeurs
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant()
        {
            // Overwrites the name left by the base constructor. This string is the only thing that
            // tells this variant apart from the Raccorde one.
            m_Name = "Assemblage_Ballon_SSC_ap_ch_Independant";
        }
        #endregion
    }
    /// <summary>
    /// Same shape as the Independant variant: an inherited tank field with a read-only alias, told
    /// apart only by its name string.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde : COMETH_Data_Assemblage_Ballon_Generateur
    {
        #region proprietes
        public COMETH_Data_Assemblage_Ballon IAssemblage_Ballon
        {
            get
            {
                return m_Assemblage_Ballon;
            }
        }
        #endregion

        #region constructeurs
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde()
        {
            // The name is the only value this constructor sets. The tank assembly stays null until
            // Assemblage_Ballon is assigned.
            m_Name = "Assemblage_Ballon_SSC_ap_ch_Raccorde";
        }
        #endregion
    }
}
