/*
 * Holds one group's calculation outputs as an XML-serializable object. Annual results are public
 * double properties, and each monthly series is a collection written as an XML array.
 * XmlSerializer writes only public read/write properties that are not marked XmlIgnore, so the
 * internal fields (Altitude, Usage, the forfait value, the post-processing list and the four
 * intermediate values) stay in memory only and are lost in a save-and-reload round trip. The
 * constructor allocates every collection, so code filling the object can add items straight away
 * without null checks.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using RE2020.Core.Engine;

namespace RE2020
{
    public class RT_Data_Sortie_Groupe_C : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Internal, so never written to XML; after deserialization Altitude and Usage hold their
        /// enum or default values until code sets them again.
        /// </summary>
        internal E_Classe_Altitude Altitude;
        internal RT_Usage Usage;

        /// <summary>
        /// Starts at 0.0 on construction and is not serialized; any consumer reads 0 unless a
        /// calculation step has assigned it.
        /// </summary>
        internal double Cef_fr_elec_annuel_forfait_clim_fictive;

        /// <summary>
        /// Each entry pairs an IRT_Data_PostTraitement with a COMETH_Objet; the list starts empty
        /// in the constructor and may legitimately stay empty.
        /// </summary>
        internal List<Tuple<IRT_Data_PostTraitement, COMETH_Objet>> Data_PostTraitement_Collection;

        /// <summary>
        /// XmlIgnore keeps the group type out of the XML, so a deserialized instance carries the
        /// enum's default value here, not the value it was saved with.
        /// </summary>
        [XmlIgnore]
        public E_Type_Groupe O_Type_Groupe { get; set; }
        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }
        public double O_Cef_annuel { get; set; }
        public double O_Cep_annuel { get; set; }
        public double O_Cep_Max { get; set; }
        public double O_Cep_nr_Max { get; set; }
        public double O_Mcgeo { get; set; }
        public double O_Mccombles { get; set; }
        public double O_Mcsurf_moy { get; set; }
        public double O_Mcsurf_tot { get; set; }
        public double O_Mccat { get; set; }
        public double O_Mchsp { get; set; }

        public double O_BilanBEPOS_max_1 { get; set; }
        public double O_BilanBEPOS_max_2 { get; set; }
        public double O_BilanBEPOS_max_3 { get; set; }
        public double O_BilanBEPOS_max_4 { get; set; }

        /// <summary>
        /// These internal fields sit beside the public O_BilanBEPOS_max_1 to _4 properties; only
        /// the public properties reach the XML, so the intermediate values exist only during the
        /// in-memory run.
        /// </summary>
        internal double m_BilanBEPOS_max_1_intermediaire;
        internal double m_BilanBEPOS_max_2_intermediaire;
        internal double m_BilanBEPOS_max_3_intermediaire;
        internal double m_BilanBEPOS_max_4_intermediaire;
        public double O_McbilanBEPOS_1 { get; set; }
        public double O_McbilanBEPOS_2 { get; set; }
        public double O_McbilanBEPOS_3 { get; set; }

        public double O_ProdRef { get; set; }

        public double O_Cef_ch_annuel { get; set; }
        public double O_Cef_fr_annuel { get; set; }
        public double O_Cef_ecs_annuel { get; set; }
        public double O_Cef_ecl_annuel { get; set; }
        public double O_Cef_aux_ventilateur_annuel { get; set; }
        public double O_Cef_aux_distribution_annuel { get; set; }

        public double O_Cef_ch_gaz_annuel { get; set; }
        public double O_Cef_fr_gaz_annuel { get; set; }
        public double O_Cef_ecs_gaz_annuel { get; set; }

        public double O_Cef_ch_fioul_annuel { get; set; }
        public double O_Cef_ecs_fioul_annuel { get; set; }

        public double O_Cef_ch_bois_annuel { get; set; }
        public double O_Cef_ecs_bois_annuel { get; set; }

        public double O_Cef_ch_reseau_annuel { get; set; }
        public double O_Cef_fr_reseau_annuel { get; set; }
        public double O_Cef_ecs_reseau_annuel { get; set; }

        public double O_Cef_ch_elec_annuel { get; set; }
        public double O_Cef_fr_elec_annuel { get; set; }
        public double O_Cef_ecs_elec_annuel { get; set; }
        public double O_Cef_ecl_elec_annuel { get; set; }
        public double O_Cef_auxv_elec_annuel { get; set; }
        public double O_Cef_auxs_elec_annuel { get; set; }

        public double O_Cef_gaz_annuel { get; set; }
        public double O_Cef_fioul_annuel { get; set; }
        public double O_Cef_bois_annuel { get; set; }
        public double O_Cef_elec_annuel { get; set; }
        public double O_Cef_reseau_annuel { get; set; }

        public double O_B_Ecs_annuel { get; set; }
        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }
        public double O_B_Ecl_annuel { get; set; }

        /// <summary>
        /// With no name given to XmlArray, each monthly property becomes an element named after the
        /// property, holding one Sortie_Mensuelle element per RT_Data_Sortie_Mensuelle item; all
        /// ten monthly properties share this layout.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fr_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_ecl_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_aux_ventilateur_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_aux_distribution_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois { get; set; }

        /// <summary>
        /// Excluded from XML like O_Type_Groupe, so it must be recomputed or reassigned after
        /// loading.
        /// </summary>
        [XmlIgnore]
        public double O_NbDegresHeures { get; set; }

        /// <summary>
        /// A public parameterless constructor is required for XmlSerializer to create the object;
        /// it also ensures none of the ten monthly collections nor the post-processing list is null
        /// when results are added.
        /// </summary>
        public RT_Data_Sortie_Groupe_C()
        {
            O_Cef_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_aux_ventilateur_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_aux_distribution_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            Data_PostTraitement_Collection = new List<Tuple<IRT_Data_PostTraitement, COMETH_Objet>>();
        }

        /// <summary>
        /// The finalizer runs only when the garbage collector reclaims the object, and it nulls the
        /// ten monthly collection references; Data_PostTraitement_Collection is left as it is.
        /// </summary>
        ~RT_Data_Sortie_Groupe_C()
        {
            O_Cef_ch_mois = null;
            O_Cef_fr_mois = null;
            O_Cef_ecs_mois = null;
            O_Cef_ecl_mois = null;
            O_Cef_aux_ventilateur_mois = null;
            O_Cef_aux_distribution_mois = null;
            O_B_Ch_mois = null;
            O_B_Fr_mois = null;
            O_B_Ecl_mois = null;
            O_B_Ecs_mois = null;
        }
    }
}
