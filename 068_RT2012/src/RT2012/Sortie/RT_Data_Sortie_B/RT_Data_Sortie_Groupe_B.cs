/*
 * Carries results for one group inside a zone: monthly and annual series, surfaces, a
 * Categorie_Ce1_Ce2 value and an Is_Climatise flag, occupancy hour counts, Part_baies shares, and
 * the lists of Baie_B and Paroi_Opaque_B results belonging to the group. The constructor creates
 * all four monthly series and both lists empty, so callers can append without a null check. Each
 * collection property is a bare get/set over its field, and the XmlSerializer attributes set the
 * element names for each series and list. Scalars are auto-properties starting at 0, false or the
 * enum default.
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
    /// Exposed to COM like the building and zone result classes, with a ProgId that matches its
    /// namespace and class name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Groupe_B")]
    public class RT_Data_Sortie_Groupe_B : RT_Data_Sortie_Base
    {
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Bbio_pts_mois;

        List<RT_Data_Sortie_Baie_B> m_Data_Sortie_Baie_B_Collection;
        List<RT_Data_Sortie_Paroi_Opaque_B> m_Data_Sortie_Paroi_Opaque_B_Collection;


        public double O_Shon_RT { get; set; }
        public double O_SHAB { get; set; }
        public double O_SURT { get; set; }

        /// <summary>
        /// These properties use the enum types of the input and extensions namespaces directly, so
        /// a change to those enums changes what this output stores and serializes.
        /// </summary>
        public RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 Categorie_Ce1_Ce2 { get; set; }
        public RT2012.Extensions.RT_Oui_Non Is_Climatise { get; set; }

        public RT_Data_Sortie_Groupe_B()
        {
            m_O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_Data_Sortie_Baie_B_Collection = new List<RT_Data_Sortie_Baie_B>();
            m_Data_Sortie_Paroi_Opaque_B_Collection = new List<RT_Data_Sortie_Paroi_Opaque_B>();
        }

        /// <summary>
        /// Clears the references to the monthly series and the Baie_B list when the object is
        /// finalized; nothing else is released.
        /// </summary>
        ~RT_Data_Sortie_Groupe_B()
        {
            m_O_B_Ch_mois = null;
            m_O_B_Fr_mois = null;
            m_O_B_Ecl_mois = null;
            m_O_Bbio_pts_mois = null;

            m_Data_Sortie_Baie_B_Collection = null;
        }

        public double O_Bbio_Max { get; set; }
        public double O_Mbgeo { get; set; }
        public double O_Mbalt { get; set; }
        public double O_Mbsurf { get; set; }


        /// <summary>
        /// The unnamed XmlArray takes the property name as its element, and each
        /// RT_Data_Sortie_Mensuelle item is written as Sortie_Mensuelle; the three series below
        /// follow the same pattern.
        /// </summary>
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get
            {
                return this.m_O_B_Ch_mois;
            }
            // Stores the given collection itself, not a copy; passing null replaces the empty
            // series created by the constructor.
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

        /// <summary>
        /// These are three independent flags; nothing in this class stops more than one of them, or
        /// none, from being true.
        /// </summary>
        public bool Grp_Acces_Total { get; set; }
        public bool Grp_Acces_Mixte { get; set; }
        public bool Grp_Sans_Acces { get; set; }

        public double Nbh_Occ_Einat_Sup { get; set; }
        public double Nbh_Occ_Einat_Inf { get; set; }
        public double Nbh_Occ_Nuit { get; set; }
        public double Nbh_Ecl_Non_Aut { get; set; }
        public double Taux_Occ_Einat_Sup { get; set; }



        /// <summary>
        /// Baie_B results are written under Sortie_Baie_B_Collection as Sortie_Baie_B items, and
        /// these names hold even if the property is renamed.
        /// </summary>
        [XmlArray("Sortie_Baie_B_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Baie_B", Type = typeof(RT_Data_Sortie_Baie_B))]
        public List<RT_Data_Sortie_Baie_B> Data_Sortie_Baie_B_Collection
        {
            get
            {
                return this.m_Data_Sortie_Baie_B_Collection;
            }
            set
            {
                this.m_Data_Sortie_Baie_B_Collection = value;
            }
        }

        /// <summary>
        /// Without XmlArray attributes, the serializer names this array after the property and each
        /// item after its type, so renaming either the property or the class changes the XML.
        /// </summary>
        public List<RT_Data_Sortie_Paroi_Opaque_B> Data_Sortie_Paroi_Opaque_B_Collection
        {
            get
            {
                return this.m_Data_Sortie_Paroi_Opaque_B_Collection;
            }
            set
            {
                this.m_Data_Sortie_Paroi_Opaque_B_Collection = value;
            }
        }

        public double A_baies { get; set; }
        public double Part_baies_sud { get; set; }
        public double Part_baies_nord { get; set; }
        public double Part_baies_ouest { get; set; }
        public double Part_baies_est { get; set; }
        public double Part_baies_horiz { get; set; }
    }
}
