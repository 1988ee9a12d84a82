/*
 * Sits between the building and group levels: each zone output carries a list of group outputs.
 * That list is serialized as a Sortie_Sensibilite_Groupe_Collection element holding one
 * Sortie_Sensibilite_Groupe element per group.
 */
using System;
using System.Xml.Serialization;
using System.Collections.Generic;

namespace RE2020
{
    public class RT_Data_Sortie_Sensibilite_Zone : RT_Data_Sortie_Base
    {
        private List<RT_Data_Sortie_Sensibilite_Groupe> m_Data_Sortie_Sensibilite_Groupe_Collection;
        [XmlArrayItem(ElementName = "Sortie_Sensibilite_Groupe", Type = typeof(RT_Data_Sortie_Sensibilite_Groupe))]
        [XmlArray("Sortie_Sensibilite_Groupe_Collection")]
        public List<RT_Data_Sortie_Sensibilite_Groupe> Data_Sortie_Sensibilite_Groupe_Collection
        {
            get { return m_Data_Sortie_Sensibilite_Groupe_Collection; }
            set { m_Data_Sortie_Sensibilite_Groupe_Collection = value; }
        }

        /// <summary>
        /// Creates the list at construction so groups can be added right away. The setter can still
        /// replace it with null.
        /// </summary>
        public RT_Data_Sortie_Sensibilite_Zone() : base()
        {
            m_Data_Sortie_Sensibilite_Groupe_Collection = new List<RT_Data_Sortie_Sensibilite_Groupe>();
        }

        /// <summary>
        /// Runs only at garbage-collector finalization and drops the reference to the group list.
        /// </summary>
        ~RT_Data_Sortie_Sensibilite_Zone()
        {
            m_Data_Sortie_Sensibilite_Groupe_Collection = null;
        }

    }
}
