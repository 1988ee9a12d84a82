// Brought from 046_RE2020 (Core/COMETH_Data_Assemblage_Ballon.Variantes.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// These four variants share one shape. Each derives from
    /// COMETH_Data_Assemblage_Ballon_Generateur and republishes the inherited m_Assemblage_Ballon
    /// as IAssemblage_Ballon. They differ only in the name their constructor assigns.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon_AS_Ballon : COMETH_Data_Assemblage_Ballon_Generateur
    {
        #region proprietes
        public COMETH_Data_Assemblage_Ballon IAssemblage_Ballon
        {
            // Read-only. Returns the inherited field exactly as it stands, with no check or
            // conversion, so it gives whatever the base class holds at that moment.
            get
            {
                return m_Assemblage_Ballon;
            }
        }
        #endregion

        #region constructeurs
        public COMETH_Data_Assemblage_Ballon_AS_Ballon()
        {
            // The name string is what tells this variant apart from the others. Here it is set
            // through the Name property, while the other three variants write m_Name directly.
            Name = "Assemblage_Ballon_AS_Ballon";
        }
        #endregion
    }
    public class COMETH_Data_Assemblage_Ballon_AS_Instantane : COMETH_Data_Assemblage_Ballon_Generateur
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
        public COMETH_Data_Assemblage_Ballon_AS_Instantane()
        {
            // Sets the name that identifies the instantaneous variant.
            m_Name = "Assemblage_Ballon_AS_Instantane";
        }
        #endregion
    }
    public class COMETH_Data_Assemblage_Ballon_BaseSeule : COMETH_Data_Assemblage_Ballon_Generateur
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
        public COMETH_Data_Assemblage_Ballon_BaseSeule()
        {
            // Sets the name that identifies the base-only variant.
            m_Name = "Assemblage_Ballon_BaseSeule";
        }
        #endregion
    }
    public class COMETH_Data_Assemblage_Ballon_Base_et_Appoint : COMETH_Data_Assemblage_Ballon_Generateur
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
        public COMETH_Data_Assemblage_Ballon_Base_et_Appoint()
        {
            // Sets the name that identifies the base-plus-backup variant.
            m_Name = "Assemblage_Ballon_Base_et_Appoint";
        }
        #endregion
    }
}
