/*
 * Carries building-level results: monthly series and annual totals for several quantities, plus
 * the list of zone results beneath the building. The constructor fills every collection field with
 * an empty instance, so code reading a fresh object can add to a series or to the zone list
 * without a null check. Each collection property is a plain get/set over its field, and
 * XmlSerializer uses their attributes to write each series as an array of Sortie_Mensuelle items
 * and the zones as Sortie_Zone_B items. The annual and ratio values are auto-properties that hold
 * whatever is stored, starting at 0.
 */
using RT2012.Extensions;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RT2012.Sortie.RT_Data_Sortie_B
{
    /// <summary>
    /// AutoDual plus the ProgId make the class creatable and callable from COM clients, with its
    /// public members exposed on a generated class interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Batiment_B")]
    public class RT_Data_Sortie_Batiment_B : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Backing fields for the seven monthly series; each is created in the constructor and only
        /// replaced through its property setter.
        /// </summary>
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Bbio_pts_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_pts_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_pts_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_pts_mois;
        List<RT_Data_Sortie_Zone_B> m_Data_Sortie_Zone_B_Collection;

        /// <summary>
        /// An auto-property with no named field; like the other public doubles, the serializer
        /// writes it as a simple element under its own name.
        /// </summary>
        public double O_Shon_RT { get; set; }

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
        /// Sets every field to null when the garbage collector finalizes the object; it does not
        /// touch the contents of the collections.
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
        /// With no name given, XmlArray uses the property name as the array element, so renaming
        /// the property changes both the XML written and the XML expected on reading.
        /// </summary>
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get
            {
                return this.m_O_B_Ch_mois;
            }
            // The setter takes the given collection without copying it, so any reference obtained
            // earlier still points to the old series; null is accepted as is.
            set
            {
                this.m_O_B_Ch_mois = value;
            }
        }

        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
        {
            get
            {
                return this.m_O_B_Fr_mois;
            }
            set
            {
                this.m_O_B_Fr_mois = value;
            }
        }

        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            get
            {
                return this.m_O_B_Ecl_mois;
            }
            set
            {
                this.m_O_B_Ecl_mois = value;
            }
        }

        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }
        public double O_B_Ecl_annuel { get; set; }


        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois
        {
            get
            {
                return this.m_O_Bbio_pts_mois;
            }
            set
            {
                this.m_O_Bbio_pts_mois = value;
            }
        }

        public double O_Bbio_pts_annuel { get; set; }
        public double O_Bbio_Max { get; set; }


        public double Ratio_psi { get; set; }
        public double Q4PaSurf { get; set; }
        public double Q4Pa_SHON { get; set; }

        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_pts_mois
        {
            get
            {
                return this.m_O_B_Ch_pts_mois;
            }
            set
            {
                this.m_O_B_Ch_pts_mois = value;
            }
        }

        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_pts_mois
        {
            get
            {
                return this.m_O_B_Fr_pts_mois;
            }

            set
            {
                this.m_O_B_Fr_pts_mois = value;
            }
        }

        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_pts_mois
        {
            get
            {
                return this.m_O_B_Ecl_pts_mois;
            }

            set
            {
                this.m_O_B_Ecl_pts_mois = value;
            }
        }

        public double O_B_Ch_pts_annuel { get; set; }
        public double O_B_Fr_pts_annuel { get; set; }
        public double O_B_Ecl_pts_annuel { get; set; }

        /// <summary>
        /// Here the array element is named explicitly, so renaming this property leaves the XML
        /// unchanged; each zone is written with the element name Sortie_Zone_B.
        /// </summary>
        [XmlArray("Sortie_Zone_B_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Zone_B", Type = typeof(RT_Data_Sortie_Zone_B))]
        public List<RT_Data_Sortie_Zone_B> Data_Sortie_Zone_B_Collection
        {
            get
            {
                return this.m_Data_Sortie_Zone_B_Collection;
            }
            set
            {
                this.m_Data_Sortie_Zone_B_Collection = value;
            }
        }

    }
}
