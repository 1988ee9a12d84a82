// Brought from 046_RE2020 (Core/COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Production_Stockage;
namespace COMETH
{
    /// <summary>
    /// Derives from COMETH_Data_Generateur directly, not from the tank-assembly generator base. It
    /// holds a storage count, one DHW and one heating intergroup distribution (both typed by
    /// interface), and a reference to a tank assembly.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon_Decentralise_PCAD : COMETH_Data_Generateur, NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD
    {
        #region champs
        private int m_nb_sto_b;

        private NORBEMEX_Distribution_Intergroupe_ECS m_Distribution_Intergroupe_ECS;
        private NORBEMEX_Distribution_Intergroupe_Chaud m_Distribution_Intergroupe_Chaud;
        #endregion
        #region proprietes
        /// <summary>
        /// A field-backed counter with no validation. Copy writes the same field directly.
        /// </summary>
        public int nb_sto_b
        {
            get
            {
                return m_nb_sto_b;
            }
            set
            {
                m_nb_sto_b = value;
            }
        }
        /// <summary>
        /// Typed by interface, so Copy or a caller can swap in any implementation in place of the
        /// default one made by the constructor.
        /// </summary>
        public NORBEMEX_Distribution_Intergroupe_ECS Distribution_Intergroupe_ECS
        {
            get
            {
                return m_Distribution_Intergroupe_ECS;
            }
            set
            {
                m_Distribution_Intergroupe_ECS = value;
            }
        }
        public NORBEMEX_Distribution_Intergroupe_Chaud Distribution_Intergroupe_Chaud
        {
            get
            {
                return m_Distribution_Intergroupe_Chaud;
            }
            set
            {
                m_Distribution_Intergroupe_Chaud = value;
            }
        }

        #region NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD Members

        /// <summary>
        /// An auto-property that the constructor never sets. It stays null until it is assigned
        /// directly or through Copy.
        /// </summary>
        public NORBEMEX_Assemblage_Ballon Assemblage_Ballon { get; set; }

        #endregion
        #endregion

        #region constructeurs
        /// <summary>
        /// Creates default COMETH distribution objects, so both distribution properties are
        /// non-null right after construction.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD()
            : base()
        {
            m_Name = "Assemblage_Ballon_Decentralise_PCAD";

            m_Distribution_Intergroupe_ECS = new COMETH_Data_Distribution_Intergroupe_ECS();
            m_Distribution_Intergroupe_Chaud = new COMETH_Data_Distribution_Intergroupe_Chaud();
        }
        #endregion

        #region NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD Members

        /// <summary>
        /// Copies the count, the assembly and both distributions by reference, so afterwards this
        /// object shares those same objects with aData. The name and other inherited data are not
        /// copied. A null aData throws a NullReferenceException on the first line.
        /// </summary>
        public void Copy(NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD aData)
        {
            m_nb_sto_b = aData.nb_sto_b;
            this.Assemblage_Ballon = aData.Assemblage_Ballon;

            this.Distribution_Intergroupe_ECS = aData.Distribution_Intergroupe_ECS;
            this.Distribution_Intergroupe_Chaud = aData.Distribution_Intergroupe_Chaud;
        }

        #endregion
    }
}
