/*
 * Carries one group's results in the E branch: three areas, scalar O_Tic and O_Tic_Ref values, the
 * group type, and the hourly O_Tic_h and O_Tic_ref_h series written as Sortie_Horaire items.
 */
using System;
using System.Xml.Serialization;

namespace RE2020
{
    public class RT_Data_Sortie_Groupe_E : RT_Data_Sortie_Base
    {
        public RT_Data_Sortie_Groupe_E()
        {
            // Both series start empty so hourly values can be appended without a null check;
            // unlike the D group, no member gets a -1 start value.
            O_Tic_h = new RT_Data_Sortie_Horaire_Collection();
            O_Tic_ref_h = new RT_Data_Sortie_Horaire_Collection();
        }

        ~RT_Data_Sortie_Groupe_E()
        {

        }

        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }
        public double O_Tic { get; set; }
        public double O_Tic_Ref { get; set; }

        public E_Type_Groupe O_Type_Groupe { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
        [XmlArray]
        public RT_Data_Sortie_Horaire_Collection O_Tic_h { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
        [XmlArray]
        public RT_Data_Sortie_Horaire_Collection O_Tic_ref_h { get; set; }
    }
}
