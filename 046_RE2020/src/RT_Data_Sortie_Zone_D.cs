/*
 * Carries one zone's results in the D branch: three areas and the list of RT_Data_Sortie_Groupe_D
 * results, which in turn hold the hourly series.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using RE2020.Services.Typologie;

namespace RE2020
{
    public class RT_Data_Sortie_Zone_D : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Internal, so not serialized; only code in this assembly can set it.
        /// </summary>
        internal RE2020.Services.Typologie.Typologie_Base Typologie;

        public RT_Data_Sortie_Zone_D()
        {
            Data_Sortie_Groupe_D_Collection = new List<RT_Data_Sortie_Groupe_D>();
        }

        ~RT_Data_Sortie_Zone_D()
        {

        }
        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Groupe_D", Type = typeof(RT_Data_Sortie_Groupe_D))]
        [XmlArray("Sortie_Groupe_D_Collection")]
        public List<RT_Data_Sortie_Groupe_D> Data_Sortie_Groupe_D_Collection { get; set; }
    }
}
