/*
 * Carries results for one zone of the building: monthly and annual series, Bbio values, surfaces,
 * envelope areas with their _Surf counterparts, the Hg_ and H_ values, and the list of group
 * results beneath the zone. With the building and group classes it forms a tree: a building holds
 * zones, each zone holds groups, and each group holds Baie_B and Paroi_Opaque_B results. The
 * constructor creates the four monthly series and the group list empty, and the properties are
 * plain get/set wrappers, so the class only stores what is written into it.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace RT2012.Sortie.RT_Data_Sortie_B
{
    /// <summary>
    /// COM clients find this class by the ProgId string exactly as written; it is independent of
    /// the .NET namespace, so moving the class does not change it.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sorties.RT_Data_Sortie_B.RT_Data_Sortie_Zone_B")]
    public class RT_Data_Sortie_Zone_B : RT_Data_Sortie_Base
    {
        /// <summary>
        /// The type is qualified here because the file does not import the
        /// RT_Data_Sortie_Periodique namespace; the name resolves through the enclosing
        /// RT2012.Sortie namespace.
        /// </summary>
        RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_mois;
        RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_mois;
        RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_mois;
        RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Bbio_pts_mois;

        /// <summary>
        /// Group results inside this zone; each entry is a full RT_Data_Sortie_Groupe_B with its
        /// own series and its own Baie_B and Paroi_Opaque_B lists.
        /// </summary>
        List<RT_Data_Sortie_Groupe_B> m_Data_Sortie_Groupe_B_Collection;

        public double O_Shon_RT { get; set; }

        public double O_SHAB { get; set; }
        public double O_SURT { get; set; }

        public RT_Usage Usage { get; set; }

        public RT_Data_Sortie_Zone_B()
        {
            m_O_B_Ch_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Fr_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Ecl_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            m_O_Bbio_pts_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();

            m_Data_Sortie_Groupe_B_Collection = new List<RT_Data_Sortie_Groupe_B>();
        }

        public double O_Bbio_Max { get; set; }

        /// <summary>
        /// The serializer writes this series under the property name and each entry as
        /// Sortie_Mensuelle, the same layout as the building and group series.
        /// </summary>
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get
            {
                return this.m_O_B_Ch_mois;
            }
            // Assignment keeps the caller's collection, not a copy, so later edits made through
            // either reference show up in this zone.
            set
            {
                this.m_O_B_Ch_mois = value;
            }
        }

        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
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
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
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
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois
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

        public double S_CE1 { get; set; }
        public double S_CE2 { get; set; }
        public double S_Clim { get; set; }
        public double Q4PaSurf { get; set; }
        public double Q4Pa_SHONRT { get; set; }
        public double A_opv { get; set; }
        public double A_ophh { get; set; }
        public double A_ophb { get; set; }
        public double A_baies { get; set; }
        public double Part_baies_sud { get; set; }
        public double Part_baies_nord { get; set; }
        public double Part_baies_ouest { get; set; }
        public double Part_baies_est { get; set; }
        public double Part_baies_horiz { get; set; }
        public double A_T { get; set; }
        public double A_T_perm { get; set; }
        public double L_PT { get; set; }

        /// <summary>
        /// The _Surf values are stored beside the matching plain values; nothing here derives one
        /// from the other, so each pair must be set separately.
        /// </summary>
        public double A_opv_Surf { get; set; }
        public double A_ophh_Surf { get; set; }
        public double A_ophb_Surf { get; set; }
        public double A_baies_Surf { get; set; }
        public double A_T_Surf { get; set; }
        public double A_T_perm_Surf { get; set; }
        public double L_PT_Surf { get; set; }

        public double Hg_es_hiver { get; set; }
        public double H_Th_op { get; set; }
        public double H_Th_opv { get; set; }
        public double H_Th_ophh { get; set; }
        public double H_Th_ophb { get; set; }
        public double H_Th_PT { get; set; }
        public double H_Vent_Hiver { get; set; }
        public double H_V_Def_Hiver { get; set; }

        /// <summary>
        /// Groups are written under Sortie_Groupe_B_Collection, one Sortie_Groupe_B element each,
        /// so the group layout nests inside each zone element.
        /// </summary>
        [XmlArray("Sortie_Groupe_B_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Groupe_B", Type = typeof(RT_Data_Sortie_Groupe_B))]
        public List<RT_Data_Sortie_Groupe_B> Data_Sortie_Groupe_B_Collection
        {
            get
            {
                return this.m_Data_Sortie_Groupe_B_Collection;
            }
            set
            {
                this.m_Data_Sortie_Groupe_B_Collection = value;
            }
        }

        /// <summary>
        /// The property is internal, and XmlSerializer writes only public members, so it is left
        /// out of the XML and comes back unset after a save and reload.
        /// </summary>
        internal RT2012.Typologie.Typologie_Base Typologie { get; set; }
            
    }
}
