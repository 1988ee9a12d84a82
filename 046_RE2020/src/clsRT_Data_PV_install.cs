/*
 * A PV installation holds its inverters in a collection that the constructor creates, so
 * Onduleur_PV_Collection starts empty rather than null. The setter can replace the collection,
 * including with null. The XmlArray attributes write each inverter as an element named
 * Onduleur_PV. RT_Data_PV_install_Collection is a typed wrapper for many installations: its
 * indexer casts back to RT_Data_PV_install.
 */
using System.Collections.Generic;

using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    [KnownType(typeof(RT_Data_PV_install))]
    public class RT_Data_PV_install : RT_Data_Objet_Base
    {
        #region Attributs
        private RT_Data_Onduleur_PV_Collection m_Onduleur_PV_Collection;
        #endregion Attributs
        #region Constructeurs
        public RT_Data_PV_install() : base()
        {
            m_Onduleur_PV_Collection = new RT_Data_Onduleur_PV_Collection();
        }

        ~RT_Data_PV_install()
        {
            m_Onduleur_PV_Collection = null;

        }

        #endregion Constructeurs

        #region Accesseurs
        /// <summary>
        /// Without XmlArrayItem, the items would be written under their type name; with it, each
        /// inverter element is named Onduleur_PV.
        /// </summary>
        [XmlArray()]
        [XmlArrayItem("Onduleur_PV", typeof(RT_Data_Onduleur_PV))]
        public RT_Data_Onduleur_PV_Collection Onduleur_PV_Collection
        {
            get
            {
                return m_Onduleur_PV_Collection;
            }
            set
            {
                m_Onduleur_PV_Collection = value;
            }
        }
        #endregion Accesseurs

    }

    public class RT_Data_PV_install_Collection : RT_Data_Base_Collection
    {
        #region Constructeurs
        public RT_Data_PV_install_Collection()
        { }

        ~RT_Data_PV_install_Collection()
        { }
        #endregion Constructeurs

        #region Accesseurs
        /// <summary>
        /// The "new" keyword hides the base indexer with a typed, read-only one, and a stored item
        /// of another type makes the cast throw.
        /// </summary>
        public new RT_Data_PV_install this[int aIndice]
        {
            get
            {
                return (RT_Data_PV_install)List[aIndice];
            }
        }
        #endregion Accesseurs

        #region Méthodes
        public void Add(RT_Data_PV_install aPVInstall)
        { List.Add(aPVInstall); }
        #endregion //Méthodes

    }
}
