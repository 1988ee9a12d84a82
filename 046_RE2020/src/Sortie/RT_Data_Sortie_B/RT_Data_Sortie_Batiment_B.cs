/*
 * Building-level output record: monthly collections and annual values for Ch, Fr and Ecl, their
 * _pts counterparts, Bbio points and maximum, O_SREF and Q4Pa scalars, and a list of zone records,
 * each holding its own group records. The constructor allocates every collection, so a fresh
 * instance serializes an empty element instead of leaving it out. XmlSerializer writes the monthly
 * collections as arrays of Sortie_Mensuelle items, and COM clients reach every public member
 * through the AutoDual interface.
 */
using RE2020.Sortie.RT_Data_Sortie_Periodique;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RE2020.Sortie.RT_Data_Sortie_B
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Batiment_B")]
    public class RT_Data_Sortie_Batiment_B : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Backing fields for the monthly collections; callers either fill the instances created in
        /// the constructor or replace them through the setters.
        /// </summary>
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_mois;

        RT_Data_Sortie_Mensuelle_Collection m_O_Bbio_pts_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_pts_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_pts_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_pts_mois;

        /// <summary>
        /// Zone results for this building, serialized under the Sortie_Zone_B_Collection element.
        /// </summary>
        List<RT_Data_Sortie_Zone_B> m_Data_Sortie_Zone_B_Collection;

        public double O_SREF { get; set; }

        /// <summary>
        /// Allocates each collection, so the getters return non-null objects until a setter assigns
        /// something else, null included.
        /// </summary>
        public RT_Data_Sortie_Batiment_B()
        {
            m_O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_O_B_Ch_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Fr_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Ecl_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_Data_Sortie_Zone_B_Collection = new List<RT_Data_Sortie_Zone_B>();
        }

        /// <summary>
        /// The finalizer only drops references to the collections; it releases no other resource.
        /// </summary>
        ~RT_Data_Sortie_Batiment_B()
        {
            m_O_B_Ch_mois = null;
            m_O_B_Fr_mois = null;
            m_O_B_Ecl_mois = null;

            m_O_B_Ch_pts_mois = null;
            m_O_B_Fr_pts_mois = null;
            m_O_B_Ecl_pts_mois = null;

            m_O_Bbio_pts_mois = null;

            m_Data_Sortie_Zone_B_Collection = null;
        }

        /// <summary>
        /// An XmlArray with no name makes the property name, O_B_Ch_mois, the wrapper element, and
        /// each item is written as Sortie_Mensuelle with type RT_Data_Sortie_Mensuelle. The same
        /// pattern repeats for every monthly collection below.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get { return m_O_B_Ch_mois; }
            set { m_O_B_Ch_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
        {
            get { return m_O_B_Fr_mois; }
            set { m_O_B_Fr_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            get { return m_O_B_Ecl_mois; }
            set { m_O_B_Ecl_mois = value; }
        }

        /// <summary>
        /// Annual scalars are stored apart from the monthly collections; nothing in this class
        /// derives them from the monthly values.
        /// </summary>
        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }
        public double O_B_Ecl_annuel { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois
        {
            get { return m_O_Bbio_pts_mois; }
            set { m_O_Bbio_pts_mois = value; }
        }

        public double O_Bbio_pts_annuel { get; set; }
        public double O_Bbio_Max { get; set; }
        public double Ratio_psi { get; set; }
        public double Q4Pa_SPAROI { get; set; }
        public double Q4Pa_SREF { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_pts_mois
        {
            get { return m_O_B_Ch_pts_mois; }
            set { m_O_B_Ch_pts_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_pts_mois
        {
            get { return m_O_B_Fr_pts_mois; }
            set { m_O_B_Fr_pts_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_pts_mois
        {
            get { return m_O_B_Ecl_pts_mois; }
            set { m_O_B_Ecl_pts_mois = value; }
        }

        public double O_B_Ch_pts_annuel { get; set; }
        public double O_B_Fr_pts_annuel { get; set; }
        public double O_B_Ecl_pts_annuel { get; set; }


        /// <summary>
        /// The wrapper and item element names are set apart from the property name, so renaming
        /// this property leaves the XML unchanged, while changing these attribute strings changes
        /// the written format.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Zone_B", Type = typeof(RT_Data_Sortie_Zone_B))]
        [XmlArray("Sortie_Zone_B_Collection")]
        public List<RT_Data_Sortie_Zone_B> Data_Sortie_Zone_B_Collection
        {
            get { return m_Data_Sortie_Zone_B_Collection; }
            set { m_Data_Sortie_Zone_B_Collection = value; }
        }

    }
}
