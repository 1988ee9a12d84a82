/*
 * Holds one set of building results and shapes them for XmlSerializer. Public read/write double
 * and enum properties are written as child elements named after each property. The collection
 * properties are written as wrapped lists of RT_Data_Sortie_Mensuelle items or zone entries.
 * Internal fields, and one internal array marked XmlIgnore, can only be reached inside the
 * assembly and are never written, because XmlSerializer handles only public members. The
 * parameterless constructor creates every serialized collection empty, so items can be added right
 * after construction; three public lists are marked XmlIgnore and exist only in memory.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Derives from RT_Data_Sortie_Base, so any public members declared there are serialized
    /// alongside these. XmlSerializer needs the public parameterless constructor below to create
    /// instances when reading.
    /// </summary>
    public class RT_Data_Sortie_Batiment_C : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Each public double property is written as an element named exactly after the property,
        /// so renaming one changes the XML and stops older files from filling it on read. A value
        /// that is never assigned stays 0 and is written as 0, which cannot be told apart from a
        /// computed zero.
        /// </summary>
        public double O_SREF { get; set; }
        public double O_Cef_annuel { get; set; }
        public double O_Cep_annuel { get; set; }
        public double O_Cep_annuel_occ { get; set; }
        public double O_Cep_nr_annuel { get; set; }
        public double O_Cep_Max { get; set; }
        public double O_Cep_nr_Max { get; set; }
        public double O_Bilan_BEPOS_annuel_niv_1_2 { get; set; }
        public double O_BilanBEPOS_max_1 { get; set; }
        public double O_BilanBEPOS_max_2 { get; set; }
        public double O_Bilan_BEPOS_annuel_niv_3_4 { get; set; }
        public double O_BilanBEPOS_max_3 { get; set; }
        public double O_BilanBEPOS_max_4 { get; set; }
        /// <summary>
        /// XmlSerializer writes an enum-typed property like this one by default as the name of the
        /// enum member, so renaming an enum member changes the output and breaks reading of files
        /// written before.
        /// </summary>
        public RT_TypesReseauUrbain O_Type_Reseau { get; set; }


        /// <summary>
        /// Internal, so XmlSerializer skips it; the value exists only on the in-memory object and
        /// comes back as 0 after a write and read round trip.
        /// </summary>
        internal double Cep_ncr;

        public double O_RatENR_rdch { get; set; }

        /// <summary>
        /// These three enum properties and the three generator properties below are public, so they
        /// are serialized like the values above. When never set, they hold the value 0 of their
        /// enum type.
        /// </summary>
        public E_PEBN_Energie_Principale vecteur_energie_principal_ch { get; set; }
        public E_PEBN_Energie_Principale vecteur_energie_principal_ecs { get; set; }
        public E_PEBN_Energie_Principale vecteur_energie_principal_fr { get; set; }

        public E_Generateur generateur_principal_ch { get; set; }
        public E_Generateur generateur_principal_ecs { get; set; }
        public E_Generateur generateur_principal_fr { get; set; }

        public double O_Cef_imp_ch_annuel { get; set; }
        public double O_Cef_imp_fr_annuel { get; set; }
        public double O_Cef_imp_ecs_annuel { get; set; }
        public double O_Cef_imp_ecl_annuel { get; set; }
        public double O_Cef_imp_auxvent_annuel { get; set; }
        public double O_Cef_imp_auxdist_annuel { get; set; }
        public double O_Cef_imp_deplacement_annuel { get; set; }
        public double O_Cef_imp_mobilier_annuel { get; set; }

        public double O_Eef_Prod_PV_annuel { get; set; }
        public double O_Eef_Prod_Twido_annuel { get; set; }
        public double O_Eef_Prod_PV_AC_annuel { get; set; }
        public double O_Eef_Prod_Coge_annuel { get; set; }
        public double O_Eef_Prod_Coge_AC_annuel { get; set; }

        public double O_TAC_elec_annuel { get; set; }
        public double O_TAC_elec_PV_annuel { get; set; }
        public double O_TAC_elec_Coge_annuel { get; set; }
        public double O_TAC_Global_coge_annuel { get; set; }
        public double O_Eef_Elec_Exportee_annuel { get; set; }

        public double O_Cef_gaz_imp_annuel { get; set; }
        public double O_Cef_fioul_imp_annuel { get; set; }
        public double O_Cef_bois_imp_annuel { get; set; }
        public double O_Cef_elec_imp_annuel { get; set; }
        public double O_Cef_reseau_imp_annuel { get; set; }
        public double O_Cef_gaz_imp_ch_annuel { get; set; }
        public double O_Cef_gaz_imp_fr_annuel { get; set; }
        public double O_Cef_gaz_imp_ecs_annuel { get; set; }
        public double O_Cef_fioul_imp_ch_annuel { get; set; }
        public double O_Cef_fioul_imp_fr_annuel { get; set; }
        public double O_Cef_fioul_imp_ecs_annuel { get; set; }
        public double O_Cef_bois_imp_ch_annuel { get; set; }
        public double O_Cef_bois_imp_fr_annuel { get; set; }
        public double O_Cef_bois_imp_ecs_annuel { get; set; }

        public double O_Cef_boisgranchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisgranchaud_imp_ecs_annuel { get; set; }

        public double O_Cef_boisbuchchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisbuchchaud_imp_ecs_annuel { get; set; }

        public double O_Cef_boisplaqchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisplaqchaud_imp_ecs_annuel { get; set; }

        public double O_Cef_boisplaqpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisplaqpoel_imp_ecs_annuel { get; set; }

        public double O_Cef_boisbuchpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisbuchpoel_imp_ecs_annuel { get; set; }

        public double O_Cef_boisgranpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisgranpoel_imp_ecs_annuel { get; set; }


        public double O_Cef_reseau_imp_ch_annuel { get; set; }
        public double O_Cef_reseau_imp_fr_annuel { get; set; }
        public double O_Cef_reseau_imp_ecs_annuel { get; set; }
        public double O_Cef_elec_imp_ch_annuel { get; set; }
        public double O_Cef_elec_imp_fr_annuel { get; set; }
        public double O_Cef_elec_imp_ecs_annuel { get; set; }
        public double O_Cef_elec_imp_ecl_annuel { get; set; }
        public double O_Cef_elec_imp_auxvent_annuel { get; set; }
        public double O_Cef_elec_imp_auxdist_annuel { get; set; }
        public double O_Cef_elec_imp_deplacement_annuel { get; set; }
        public double O_Cef_elec_imp_mobilier_annuel { get; set; }
        /// <summary>
        /// XmlArray with no name wraps the items in an element named after the property, and each
        /// item is written as a Sortie_Mensuelle element of type RT_Data_Sortie_Mensuelle. Every
        /// _mois collection here uses the same attribute pair, so a new one needs both attributes
        /// and an allocation in the constructor, or it starts null.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ch_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ch_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ch_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ch_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ch_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ecs_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ecs_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ecs_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecs_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ecs_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecl_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxvent_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxdist_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_deplacement_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_mobilier_mois { get; set; }

        /// <summary>
        /// The production collections from here to O_Eelec_Exportee_ef_mois follow the same pattern
        /// and are all allocated in the constructor, so they are empty rather than null on a fresh
        /// object.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_AC_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_AC_mois { get; set; }
        /// <summary>
        /// Its XML element name is this exact property name, which does not follow the
        /// O_Eef_..._mois form of the collections above, so a lookup built from that name pattern
        /// will not find it.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Eelec_Exportee_ef_mois { get; set; }

        public double O_Cef_elec_AC_ch_annuel { get; set; }
        public double O_Cef_elec_AC_fr_annuel { get; set; }
        public double O_Cef_elec_AC_ecs_annuel { get; set; }
        public double O_Cef_elec_AC_ecl_annuel { get; set; }
        public double O_Cef_elec_AC_auxvent_annuel { get; set; }
        public double O_Cef_elec_AC_auxdist_annuel { get; set; }
        public double O_Cef_elec_AC_deplacement_annuel { get; set; }
        public double O_Cef_elec_AC_mobilier_annuel { get; set; }
        /// <summary>
        /// Eight collections with the _AC_ infix start here, each sharing its suffix with one of
        /// the eight annual _AC_ doubles above; all eight are created in the constructor.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_ch_mois { get; set; }

        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_ecs_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_ecl_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_auxvent_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_auxdist_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_deplacement_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_mobilier_mois { get; set; }

        /// <summary>
        /// Three annual doubles, each with a _mois collection of the same stem below; the
        /// collections are created in the constructor, while the doubles start at 0.
        /// </summary>
        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }
        public double O_B_Ecs_annuel { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois { get; set; }


        /// <summary>
        /// Internal and not serialized; as a bool it starts false and keeps whatever the assembly
        /// sets only for the life of the object.
        /// </summary>
        internal bool m_IsProdCogeEnr;
        /// <summary>
        /// Public again, so these four doubles are written to XML even though they sit among
        /// internal fields.
        /// </summary>
        public double O_E_Sol_bat { get; set; }
        public double O_E_ef_aux_bat { get; set; }
        public double O_Cef_Ch_comb_bat { get; set; }
        public double O_Cef_ECS_comb_bat { get; set; }


        /// <summary>
        /// The explicit XmlArray name makes the wrapper element Sortie_Zone_C_Collection and each
        /// item Sortie_Zone_C. The property can therefore be renamed without changing the XML, but
        /// changing either string breaks reading of files already written.
        /// </summary>
        [XmlArray("Sortie_Zone_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Zone_C", Type = typeof(RT_Data_Sortie_Zone_C))]
        public List<RT_Data_Sortie_Zone_C> Data_Sortie_Zone_C_Collection { get; set; }



        /// <summary>
        /// These internal doubles live only on the in-memory object; XmlSerializer ignores them, so
        /// they read back as 0 after a round trip through XML.
        /// </summary>
        internal double m_Eep_ren_AC_Annuel;
        internal double E_ep_ren_thermo_ecs;
        internal double E_ep_ren_thermo_ch;
        internal double E_ep_ren_Sol;
        internal double E_ep_ren;

        internal double O_Cef_elec_ts_us_annuel;
        internal double O_Cef_comb_tot_coge_annuel;


        /// <summary>
        /// Internal array that is neither serialized nor allocated here, so it is null until code
        /// in the assembly assigns it; callers must check for null before indexing.
        /// </summary>
        internal double[] O_Ef_prod_PV_tot;
        /// <summary>
        /// Not serialized, and null until assigned, like the array above.
        /// </summary>
        [XmlIgnore]
        internal double[] O_Ef_prod_PV_projet;

        /// <summary>
        /// XmlIgnore takes precedence over the XmlArray and XmlArrayItem names, so this list is
        /// never written or read; those names only apply if XmlIgnore is removed. The constructor
        /// creates the list empty.
        /// </summary>
        [XmlArray("Sortie_Ascenseur_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Ascenseur_C", Type = typeof(RT_Data_Sortie_Ascenseur_C))]
        [XmlIgnore]
        public List<RT_Data_Sortie_Ascenseur_C> Data_Sortie_Ascenseur_C_Collection { get; set; }

        /// <summary>
        /// Same as Data_Sortie_Ascenseur_C_Collection above: ignored by XmlSerializer and created
        /// empty in the constructor.
        /// </summary>
        [XmlArray("Sortie_Escalator_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Escalator_C", Type = typeof(RT_Data_Sortie_Escalator_C))]
        [XmlIgnore]
        public List<RT_Data_Sortie_Escalator_C> Data_Sortie_Escalator_C_Collection { get; set; }

        /// <summary>
        /// Internal and not serialized. The explicit = 0 matches the default a double field already
        /// has, so the value is 0 until code in the assembly changes it.
        /// </summary>
        internal double Cef_fr_elec_annuel_forfait_clim_fictive = 0;
        /// <summary>
        /// Also marked XmlIgnore, but unlike the two lists above, the constructor does not create
        /// it. It is null on a new object and must be assigned before any items are added.
        /// </summary>
        [XmlArray("Sortie_Prod_Elec_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Prod_Elec_C", Type = typeof(RT_Data_Sortie_Prod_Elec_C))]
        [XmlIgnore]
        public List<RT_Data_Sortie_Prod_Elec_C> Data_Sortie_Prod_Elec_C_Collection { get; set; }


        /// <summary>
        /// Gives every serialized collection an empty instance so callers can add to it at once.
        /// Doubles and enums are left at their zero defaults, while O_Ef_prod_PV_tot,
        /// O_Ef_prod_PV_projet and Data_Sortie_Prod_Elec_C_Collection are left null.
        /// </summary>
        public RT_Data_Sortie_Batiment_C()
        {
            // The order of these assignments has no effect on the output; these twenty lines cover
            // each _imp_ _mois collection declared above.
            O_Cef_gaz_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_gaz_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_gaz_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();

            O_Cef_elec_AC_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();

            O_Eef_Prod_PV_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_Coge_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_PV_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_Coge_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eelec_Exportee_ef_mois = new RT_Data_Sortie_Mensuelle_Collection();


            O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            // Data_Sortie_Zone_C_Collection is the only List here that is both serialized and
            // created; the two lists after it are created but carry XmlIgnore.
            Data_Sortie_Zone_C_Collection = new List<RT_Data_Sortie_Zone_C>();
            Data_Sortie_Ascenseur_C_Collection = new List<RT_Data_Sortie_Ascenseur_C>();
            Data_Sortie_Escalator_C_Collection = new List<RT_Data_Sortie_Escalator_C>();
        }
}
}
