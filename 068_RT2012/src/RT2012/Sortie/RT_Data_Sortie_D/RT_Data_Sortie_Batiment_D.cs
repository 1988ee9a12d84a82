/*
 * Building-level container for the _D outputs. It declares no results of its own and only owns a
 * list of zones, created empty in the constructor. XmlSerializer writes the zones as Sortie_Zone_D
 * elements inside a Sortie_Zone_D_Collection wrapper.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RT2012.Sortie.RT_Data_Sortie_D
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_D.RT_Data_Sortie_Batiment_D")]
    public class RT_Data_Sortie_Batiment_D
        : RT_Data_Sortie_Base
    {
        private List<RT_Data_Sortie_Zone_D> m_Data_Sortie_Zone_D_Collection;

        public RT_Data_Sortie_Batiment_D()
        {
            m_Data_Sortie_Zone_D_Collection = new List<RT_Data_Sortie_Zone_D>();
        }

        /// <summary>
        /// Finalization only drops the reference to the zone list.
        /// </summary>
        ~RT_Data_Sortie_Batiment_D()
        {
            m_Data_Sortie_Zone_D_Collection = null;
        }


        [XmlArrayItem(ElementName = "Sortie_Zone_D", Type = typeof(RT_Data_Sortie_Zone_D))]
        [XmlArray("Sortie_Zone_D_Collection")]
        public List<RT_Data_Sortie_Zone_D> Data_Sortie_Zone_D_Collection
        {
            get { return m_Data_Sortie_Zone_D_Collection; }
            set { m_Data_Sortie_Zone_D_Collection = value; }
        }
    }
}
