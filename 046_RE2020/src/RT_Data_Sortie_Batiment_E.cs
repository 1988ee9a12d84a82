/*
 * Holds building-level output whose only own member is a list of RT_Data_Sortie_Zone_E results,
 * written as Sortie_Zone_E elements inside a Sortie_Zone_E_Collection wrapper.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    public class RT_Data_Sortie_Batiment_E : RT_Data_Sortie_Base
    {
        public RT_Data_Sortie_Batiment_E()
        {
            // Starts as an empty list, not null, so zones can be added at once.
            Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();
        }

        ~RT_Data_Sortie_Batiment_E()
        {

        }

        [XmlArrayItem(ElementName = "Sortie_Zone_E", Type = typeof(RT_Data_Sortie_Zone_E))]
        [XmlArray("Sortie_Zone_E_Collection")]
        public List<RT_Data_Sortie_Zone_E> Data_Sortie_Zone_E_Collection { get; set; }
    }
}
