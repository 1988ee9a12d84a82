/*
 * Stores one set of calculation results as a flat record that can be written as XML and used from
 * COM clients. Annual figures are plain double properties. Monthly figures are
 * RT_Data_Sortie_Mensuelle_Collection objects that the constructor creates up front, so callers
 * can add entries without null checks. Public members are written to XML unless marked XmlIgnore,
 * while internal members and fields stay out of the XML but remain reachable from the rest of the
 * assembly. The class only stores values and computes none of them.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RT2012.Sortie.RT_Data_Sortie_Periodique;


namespace RT2012.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// AutoDual generates a dual class interface, so COM clients can call the public members either
    /// by name or through the vtable. The ProgId is the name they use to create an instance, which
    /// COM does through the public parameterless constructor below.
    /// </summary>
    [
     ClassInterface(ClassInterfaceType.AutoDual),
     ProgId("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Groupe_C")
    ]
    public class RT_Data_Sortie_Groupe_C:RT_Data_Sortie_Base
    {
        /// <summary>
        /// Creates an empty collection for every monthly series, including the three O_B_*_mois
        /// auto-properties. A fresh instance therefore serializes each series as an empty XML array
        /// instead of leaving it out, and callers can add to the series straight away.
        /// </summary>
        public RT_Data_Sortie_Groupe_C()
        {
            //'Initialisation des sorties Énergies par mois

            m_O_Cep_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Cep_fr_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cep_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cep_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cep_aux_ventilateur_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cep_aux_distribution_mois = new RT_Data_Sortie_Mensuelle_Collection() ;

            // The O_Cef_*_mois series are created here as well, although they are internal and
            // never reach the XML, so code in the assembly can fill them the same way as the
            // public ones.
            m_O_Cef_ch_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cef_fr_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cef_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cef_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cef_aux_ventilateur_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            m_O_Cef_aux_distribution_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
	  
            m_O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection() ;

            // These three have no m_ backing field, so they are initialised through their
            // auto-property setters.
            O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
            O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection() ;
        }
       /// <summary>
       /// Runs when the garbage collector finalizes the instance and only sets the m_ backing
       /// fields to null. The three auto-implemented O_B_*_mois collections keep their references,
       /// and the double values are left as they are.
       /// </summary>
       ~RT_Data_Sortie_Groupe_C()
        {
            m_O_Cep_ch_mois = null;
            m_O_Cep_fr_mois = null;
            m_O_Cep_ecs_mois = null;
            m_O_Cep_ecl_mois = null;
            m_O_Cep_aux_ventilateur_mois = null;
            m_O_Cep_aux_distribution_mois = null;
            m_O_Cef_ch_mois = null;
            m_O_Cef_fr_mois = null;
            m_O_Cef_ecs_mois = null;
            m_O_Cef_ecl_mois = null;
            m_O_Cef_aux_ventilateur_mois = null;
            m_O_Cef_aux_distribution_mois = null;
            m_O_B_Ecs_mois = null;
        }
        /// <summary>
        /// XmlSerializer writes public read/write doubles like these as elements named after the
        /// property. For example, an unset O_Cep_annuel is written as
        /// &lt;O_Cep_annuel&gt;0&lt;/O_Cep_annuel&gt;, since a double defaults to 0.
        /// </summary>
        public double O_Shon_RT { get; set; }
        public double O_SHAB { get; set; }
        public double O_SURT { get; set; }
        public double O_Cef_annuel { get; set; }
        public double O_Cep_annuel { get; set; }
        public double O_Cep_Max { get; set; }
        public double O_Mctype { get; set; }
        public double O_Mcgeo { get; set; }
        public double O_Mcalt { get; set; }
        public double O_Mcsurf { get; set; }
        public double O_Mcges { get; set; }
        public double O_BilanBEPOS_max_1 { get; set; }
        public double O_BilanBEPOS_max_2 { get; set; }
        public double O_BilanBEPOS_max_3 { get; set; }
        public double O_BilanBEPOS_max_4 { get; set; }
        public double O_McbilanBEPOS_1 { get; set; }
        public double O_McbilanBEPOS_2 { get; set; }
        public double O_McbilanBEPOS_3 { get; set; }
        public double O_Prodref { get; set; }
        public double O_Cef_ch_annuel { get; set; }
        public double O_Cef_fr_annuel { get; set; }
        public double O_Cef_ecs_annuel { get; set; }
        public double O_Cef_ecl_annuel { get; set; }
        public double O_Cef_aux_ventilateur_annuel { get; set; }
        public double O_Cef_aux_distribution_annuel { get; set; }
        public double O_Cep_ch_annuel { get; set; }
        public double O_Cep_fr_annuel { get; set; }
        public double O_Cep_ecs_annuel { get; set; }
        public double O_Cep_ecl_annuel { get; set; }
        public double O_Cep_aux_ventilateur_annuel { get; set; }
        public double O_Cep_aux_distribution_annuel { get; set; }

        public double O_Cep_ch_gaz_annuel { get; set; }
        public double O_Cep_fr_gaz_annuel { get; set; }
        public double O_Cep_ecs_gaz_annuel { get; set; }
        public double O_Cep_gaz_annuel { get; set; }

        public double O_Cep_ch_fioul_annuel { get; set; }
        public double O_Cep_fr_fioul_annuel { get; set; }
        public double O_Cep_ecs_fioul_annuel { get; set; }
        public double O_Cep_fioul_annuel { get; set; }
        public double O_Cep_ch_charbon_annuel { get; set; }
        public double O_Cep_fr_charbon_annuel { get; set; }
        public double O_Cep_ecs_charbon_annuel { get; set; }
        public double O_Cep_charbon_annuel { get; set; }
        public double O_Cep_ch_bois_annuel { get; set; }
        public double O_Cep_fr_bois_annuel { get; set; }
        public double O_Cep_ecs_bois_annuel { get; set; }
        public double O_Cep_bois_annuel { get; set; }

        public double O_Cep_ch_elec_annuel { get; set; }
        public double O_Cep_fr_elec_annuel { get; set; }
        public double O_Cep_ecs_elec_annuel { get; set; }
        public double O_Cep_ecl_elec_annuel { get; set; }
        public double O_Cep_auxv_elec_annuel { get; set; }
        public double O_Cep_auxs_elec_annuel { get; set; }
        public double O_Cep_elec_annuel { get; set; }

        public double O_Cep_ch_reseau_chaleur_annuel { get; set; }
        public double O_Cep_fr_reseau_chaleur_annuel { get; set; }
        public double O_Cep_ecs_reseau_chaleur_annuel { get; set; }
        public double O_Cep_reseau_chaleur_annuel { get; set; }

        /// <summary>
        /// XmlIgnore keeps these values out of the XML. As public members they are still visible to
        /// .NET callers and on the COM class interface.
        /// </summary>
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ch_gaz_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_fr_gaz_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ecs_gaz_annuel { get; set; }

        [XmlIgnore] //'sortie par energie
        public double O_Cef_ch_fioul_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_fr_fioul_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ecs_fioul_annuel { get; set; }

        [XmlIgnore] //'sortie par energie
        public double O_Cef_ch_charbon_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_fr_charbon_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ecs_charbon_annuel { get; set; }

        [XmlIgnore] //'sortie par energie
        public double O_Cef_ch_bois_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_fr_bois_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ecs_bois_annuel { get; set; }

        [XmlIgnore] //'sortie par energie
        public double O_Cef_ch_elec_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_fr_elec_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ecs_elec_annuel { get; set; }

        [XmlIgnore] //'sortie par energie
        public double O_Cef_ch_reseau_chaleur_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_fr_reseau_chaleur_annuel { get; set; }
        [XmlIgnore] //'sortie par energie
        public double O_Cef_ecs_reseau_chaleur_annuel { get; set; }

        /// <summary>
        /// Unlike the O_Cef_*_annuel values above, which are split by ch, fr and ecs, these carry
        /// no XmlIgnore and are serialized.
        /// </summary>
        public double O_Cef_gaz_annuel { get; set; }
        public double O_Cef_fioul_annuel { get; set; }
        public double O_Cef_charbon_annuel { get; set; }
        public double O_Cef_bois_annuel { get; set; }
        public double O_Cef_elec_annuel { get; set; }
        public double O_Cef_reseau_chaleur_annuel { get; set; }

        public double O_B_Ecs_annuel { get; set; }
        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }
        public double O_B_Ecl_annuel { get; set; }
        #region Properties exposees en XML

        /// <summary>
        /// XmlArray names the wrapper element after the property, and XmlArrayItem names each entry
        /// Sortie_Mensuelle. A collection with two entries is written as &lt;O_Cep_ch_mois&gt;
        /// holding two &lt;Sortie_Mensuelle&gt; elements, and the Type argument tells the
        /// serializer which class the items belong to. The setter replaces the whole collection, so
        /// code still holding the old reference no longer sees what this instance serializes.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ch_mois
        {
            set { m_O_Cep_ch_mois = value; }
            get { return m_O_Cep_ch_mois; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_fr_mois
        {
            set { m_O_Cep_fr_mois = value; }
            get { return m_O_Cep_fr_mois; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ecs_mois
        {
            set { m_O_Cep_ecs_mois = value; }
            get { return m_O_Cep_ecs_mois; }
        }

        /// <summary>
        /// XmlSerializer skips this property because it is internal. The O_Cef_*_mois series stay
        /// in memory for assembly code, while the O_Cep_*_mois series next to them are written out.
        /// </summary>
        internal RT_Data_Sortie_Mensuelle_Collection O_Cef_ch_mois
        {
            set { m_O_Cef_ch_mois = value; }
            get { return m_O_Cef_ch_mois; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ecl_mois
        {
            set { m_O_Cep_ecl_mois = value; }
            get { return m_O_Cep_ecl_mois; }
        }

        internal RT_Data_Sortie_Mensuelle_Collection O_Cef_fr_mois
        {
            set { m_O_Cef_fr_mois = value; }
            get { return m_O_Cef_fr_mois; }
        }

        internal RT_Data_Sortie_Mensuelle_Collection O_Cef_ecs_mois
        {
            set { m_O_Cef_ecs_mois = value; }
            get { return m_O_Cef_ecs_mois; }
        }

        internal RT_Data_Sortie_Mensuelle_Collection O_Cef_ecl_mois
        {
            set { m_O_Cef_ecl_mois = value; }
            get { return m_O_Cef_ecl_mois; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_aux_ventilateur_mois
        {
            set { m_O_Cep_aux_ventilateur_mois = value; }
            get { return m_O_Cep_aux_ventilateur_mois; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_aux_distribution_mois
        {
            set { m_O_Cep_aux_distribution_mois = value; }
            get { return m_O_Cep_aux_distribution_mois; }
        }

        internal RT_Data_Sortie_Mensuelle_Collection O_Cef_aux_ventilateur_mois
        {
            set { m_O_Cef_aux_ventilateur_mois = value; }
            get { return m_O_Cef_aux_ventilateur_mois; }
        }

        internal RT_Data_Sortie_Mensuelle_Collection O_Cef_aux_distribution_mois
        {
            set { m_O_Cef_aux_distribution_mois = value; }
            get { return m_O_Cef_aux_distribution_mois; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois
        {
            set { m_O_B_Ecs_mois = value; }
            get { return m_O_B_Ecs_mois; }
        }

        /// <summary>
        /// This property is auto-implemented with no m_ field, so it depends on the constructor for
        /// its starting empty collection. Like the public series above, it is serialized as an
        /// O_B_Ch_mois array of Sortie_Mensuelle items.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            set;
            get;
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
        {
            set;
            get;
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            set;
            get;
        }
        #endregion
        #region déclaration de variables internes
        /// <summary>
        /// XmlSerializer handles only public members, so these internal fields stay out of the
        /// output. Code elsewhere in the assembly can still read and write them.
        /// </summary>
        internal double m_BilanBEPOS_max_1_intermediaire;
        internal double m_BilanBEPOS_max_2_intermediaire;
        internal double m_BilanBEPOS_max_3_intermediaire;
        internal double m_BilanBEPOS_max_4_intermediaire;
        /// <summary>
        /// These are the backing fields for the monthly properties above. The private ones are
        /// reached only through their properties, while the internal m_O_Cef_* fields can also be
        /// used directly by assembly code without going through the internal properties.
        /// </summary>
        RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ch_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Cep_fr_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ecs_mois;
        internal RT_Data_Sortie_Mensuelle_Collection m_O_Cef_ch_mois;
        internal RT_Data_Sortie_Mensuelle_Collection m_O_Cef_fr_mois;
        internal RT_Data_Sortie_Mensuelle_Collection m_O_Cef_ecs_mois;
        internal RT_Data_Sortie_Mensuelle_Collection m_O_Cef_ecl_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Cep_aux_ventilateur_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Cep_aux_distribution_mois;
        internal RT_Data_Sortie_Mensuelle_Collection m_O_Cef_aux_ventilateur_mois;
        internal RT_Data_Sortie_Mensuelle_Collection m_O_Cef_aux_distribution_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ecl_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecs_mois;
        #endregion
    }
}
