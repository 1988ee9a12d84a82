// Brought from 046_RE2020 (Core/COMETH_Data_Assemblage_Ballon_Generateur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Storage-tank assembly variants derive from this class. It adds one tank assembly reference
    /// to the generator data inherited from COMETH_Data_Generateur.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon_Generateur : COMETH_Data_Generateur
    {
        #region champs
        /// <summary>
        /// It is protected so that derived classes can expose it read-only through their own
        /// properties. The constructor does not create it, so it stays null until the setter
        /// assigns a value.
        /// </summary>
        protected COMETH_Data_Assemblage_Ballon m_Assemblage_Ballon;
        #endregion

        #region proprietes
        public COMETH_Data_Assemblage_Ballon Assemblage_Ballon
        {
            get
            {
                return m_Assemblage_Ballon;
            }
            set
            {
                m_Assemblage_Ballon = value;
            }
        }
        
        #endregion
        /// <summary>
        /// Leaves m_Assemblage_Ballon null, so callers must set Assemblage_Ballon before anything
        /// reads it.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Generateur()
            : base()
        { }
    }
}
