/*
 * Holds building-level output whose only own member is a list of RT_Data_Sortie_Zone_D results,
 * written as Sortie_Zone_D elements inside a Sortie_Zone_D_Collection wrapper.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    public class RT_Data_Sortie_Batiment_D : RT_Data_Sortie_Base
    {
        public RT_Data_Sortie_Batiment_D()
        {
            // Starts as an empty list, not null, so zones can be added at once.
            Data_Sortie_Zone_D_Collection = new List<RT_Data_Sortie_Zone_D>();
        }

        ~RT_Data_Sortie_Batiment_D()
        {

        }

        [XmlArrayItem(ElementName = "Sortie_Zone_D",Type = typeof(RT_Data_Sortie_Zone_D))]
        [XmlArray("Sortie_Zone_D_Collection")]
        public List<RT_Data_Sortie_Zone_D> Data_Sortie_Zone_D_Collection { get; set; }
    }
}
