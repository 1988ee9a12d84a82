/*
 * Top of the PV input tree: an installation holds its inverters, and each inverter holds its
 * modules. The constructor creates the empty inverter collection. The XML attributes write each
 * inverter as an Onduleur_PV element inside one array element.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Pv
{
    [ProgId("RT2012.Entree.Pv.RT_Data_PV_install")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract]
    [KnownType(typeof(RT_Data_PV_install))]
    public class RT_Data_PV_install : RT_Data_Objet_Base
    {
        public RT_Data_PV_install()
        {
            m_Onduleur_PV_Collection = new RT_Data_Onduleur_PV_Collection();
        }

        ~RT_Data_PV_install()
        {
            m_Onduleur_PV_Collection = null;
        }

        RT_Data_Onduleur_PV_Collection m_Onduleur_PV_Collection;
        /// <summary>
        /// Collection des onduleurs utilisés dans les installations
        /// </summary>
        [XmlArrayItem(ElementName = "Onduleur_PV", Type = typeof(RT_Data_Onduleur_PV))]
        [XmlArray]
        public RT_Data_Onduleur_PV_Collection Onduleur_PV_Collection
        {
            // Assigning through the setter replaces the collection built in the constructor.
            get { return m_Onduleur_PV_Collection; }
            set { m_Onduleur_PV_Collection = value; }
        }
    }
}
