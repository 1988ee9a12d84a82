/*
 * Carries one group's results inside a zone: three areas, indicator sets repeated under the
 * unsuffixed, _ThDB and _ThDC names, the group type and two hourly series. XmlSerializer writes
 * all of these public members, while the internal Usage field stays out of the XML.
 */
using System;
using System.Xml.Serialization;

namespace RE2020
{
    public class RT_Data_Sortie_Groupe_D : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Internal, so XmlSerializer skips it and it is not restored when output is read back from
        /// XML.
        /// </summary>
        internal RT_Usage Usage;

        public RT_Data_Sortie_Groupe_D()
        {
            O_Tic_h = new RT_Data_Sortie_Horaire_Collection();
            O_Tic_ref_h = new RT_Data_Sortie_Horaire_Collection();

            // The three O_Dies values start at -1 while every other number starts at 0, so unless
            // a later step assigns them they are written to the XML as -1.
            O_Dies = -1;
            O_Dies_ThDB = -1;
            O_Dies_ThDC = -1;
        }

        ~RT_Data_Sortie_Groupe_D()
        {
            
        }
        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }

        public double O_Dies { get; set; }
        public double O_PPDMoyen { get; set; }
        public double O_NbDegresHeures { get; set; }
        public double O_NbDegresHeures_max { get; set; }
        public int O_DebutConfAdapt { get; set; }
        public int O_FinConfAdapt { get; set; }
        public int O_Nb_h_inconf { get; set; }
        public int O_Nb_h_inconf_1 { get; set; }
        public int O_Nb_h_inconf_2 { get; set; }

        public double O_Dies_ThDB { get; set; }
        public double O_NbDegresHeures_ThDB { get; set; }
        public double O_PPDMoyen_ThDB { get; set; }
        public int O_Nb_h_inconf_ThDB { get; set; }
        public int O_Nb_h_inconf_1_ThDB { get; set; }
        public int O_Nb_h_inconf_2_ThDB { get; set; }
        public double O_Dies_ThDC { get; set; }
        public double O_NbDegresHeures_ThDC { get; set; }
        public double O_PPDMoyen_ThDC { get; set; }
        public int O_Nb_h_inconf_ThDC { get; set; }
        public int O_Nb_h_inconf_1_ThDC { get; set; }
        public int O_Nb_h_inconf_2_ThDC { get; set; }

        public E_Type_Groupe O_Type_Groupe { get; set; }

        /// <summary>
        /// XmlArray has no name here, so the wrapper element takes the property name; renaming
        /// O_Tic_h or O_Tic_ref_h changes the XML, and each entry is a Sortie_Horaire element.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
        [XmlArray]
        public RT_Data_Sortie_Horaire_Collection O_Tic_h { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
        [XmlArray]
        public RT_Data_Sortie_Horaire_Collection O_Tic_ref_h { get; set; }
    }
}
