// Brought from 046_RE2020 (Core/COMETH_Data_Assemblage_Ballon_Centralise_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

namespace COMETH
{
    /// <summary>
    /// A generator-based tank assembly that adds a collection of intergroup DHW distributions. That
    /// collection is created empty by the constructor.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon_Centralise_PCAD : COMETH_Data_Assemblage_Ballon_Generateur
    {
        #region champs
        private COMETH_Data_Distribution_Intergroupe_ECS_Collection m_Distribution_Intergroupe_ECS_Collection;
        #endregion

        #region proprietes
        /// <summary>
        /// A plain counter with no validation. It starts at 0.
        /// </summary>
        public int nb_sto_b { get; set; }
        public COMETH_Data_Distribution_Intergroupe_ECS_Collection Distribution_Intergroupe_ECS_Collection
        {
            get
            {
                return m_Distribution_Intergroupe_ECS_Collection;
            }
            // Accepts null. The iterator below treats a null collection as empty.
            set
            {
                m_Distribution_Intergroupe_ECS_Collection = value;
            }
        }

        #region NORBEMEX_Data_Assemblage_Ballon_Centralise_PCAD Members

        public IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> IDist_Primaire_ECS_iterator
        {
            // Each read copies the current distributions into a fresh list and returns that list's
            // enumerator. With 3 distributions it yields 3 items and then stops. With a null
            // collection it yields nothing.
            get
            {
                List<NORBEMEX_Data_Distribution_Intergroupe_ECS> wList = new();

                if (m_Distribution_Intergroupe_ECS_Collection != null)
                {
                    for (int i = 0; i < m_Distribution_Intergroupe_ECS_Collection.Count; i++)
                    {
                        wList.Add(m_Distribution_Intergroupe_ECS_Collection[i]);
                    }
                }

                return wList.GetEnumerator();
            }
        }
        #endregion

        /// <summary>
        /// Republishes the inherited m_Assemblage_Ballon unchanged, in the same way as the other
        /// generator-based variants.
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
        /// <summary>
        /// Runs the base constructor, then overwrites the name and replaces the distribution
        /// collection with a new, empty one.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Centralise_PCAD()
            : base()
        {
            m_Name = "Assemblage_Ballon_Centralise_PCAD";

            m_Distribution_Intergroupe_ECS_Collection = new COMETH_Data_Distribution_Intergroupe_ECS_Collection();
        }
        #endregion
    }
}
