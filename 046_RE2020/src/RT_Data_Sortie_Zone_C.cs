/*
 * Defines the objects that hold a zone's results in the C branch, plus two small records for
 * electricity production and per-item values. RT_Data_Sortie_Zone_C keeps annual values as doubles
 * and monthly values as RT_Data_Sortie_Mensuelle_Collection instances, grouped by carrier and by
 * the suffixes ch, fr, ecs, ecl, auxvent, auxdist, deplacement and mobilier, and nests group and
 * mechanical ventilation results as lists. XmlSerializer writes its public read/write members;
 * internal fields and O_RatENR_rdch stay in memory only.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using RE2020.Services.Typologie;

namespace RE2020
{
    /// <summary>
    /// Build it through the parameterless constructor, which gives every monthly collection and
    /// both child lists an instance; XmlSerializer also needs that constructor to read the object
    /// back.
    /// </summary>
    public class RT_Data_Sortie_Zone_C : RT_Data_Sortie_Base
    {
        /// <summary>
        /// No scalar property carries an Xml attribute, so each one's element name is its property
        /// name; renaming a property changes the output format.
        /// </summary>
        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }

        /// <summary>
        /// XmlSerializer handles only public members, so internal fields like this one are never
        /// written to the XML and exist only while the object lives in memory.
        /// </summary>
        internal double Cef_fr_elec_annuel_forfait_clim_fictive = 0; //Besoin susceptible d'être utilisé pour répartir l'électricité suivant les usages où c'est le besoin qui est le critère d'imputabilité
        internal E_Zone_Climatique Zone_Climatique_ThBC = E_Zone_Climatique.SansObjet; // Nécessaire pour calcul des émissions de CO2
        /// <summary>
        /// Typology reference from RE2020.Services.Typologie; it stays null until assigned and is
        /// not part of the XML.
        /// </summary>
        internal RE2020.Services.Typologie.Typologie_Base Typologie;
        protected RT_Usage m_Usage;
        /// <summary>
        /// Two internal values, suffixed Ch and Fr, that default to 0 and stay out of the XML like
        /// the other internal fields.
        /// </summary>
        internal double m_Contenu_CO2_Reseau_Ch;
        internal double m_Contenu_CO2_Reseau_Fr;

        /// <summary>
        /// Public auto-property, so XmlSerializer writes the RT_Usage object as a nested element
        /// and needs that type to be serializable as well.
        /// </summary>
        public RT_Usage Usage { get; set; }
        // RE2020 v4.7 Ajout nb occupant pour les zones afin de calculer conso d'eau ECS en L/(m².j)

        public double Nocc { get; set; }
        /// <summary>
        /// Doubles default to 0, so any annual value no calculation sets is still written, as 0,
        /// rather than left out.
        /// </summary>
        public double O_Cef_annuel { get; set; }
        public double O_Cep_annuel { get; set; }
        public double O_Cep_nr_annuel { get; set; }
        public double O_Mccat { get; set; }
        //réintégration de la correction climatique avec cep max en v2024
        public double O_Cep_Max { get; set; }
        public double O_Cep_nr_Max { get; set; }
        //Pour les maisons, le BEPOS est constitué de 4 exigences. L'équivalent pour les autres usages sera constitue de 1 exigence.
        public double O_BilanBEPOS_max_1 { get; set; }
        /// <summary>
        /// All four BEPOS limits are serialized on every zone, whatever count applies to its usage;
        /// any not assigned appear as 0.
        /// </summary>
        public double O_BilanBEPOS_max_2 { get; set; }
        public double O_BilanBEPOS_max_3 { get; set; }
        public double O_BilanBEPOS_max_4 { get; set; }
        //Ajout du calcul des ponderations hivers, ete, intermediaire saison de chauffage et climatisation pour l'energie
        public double O_Cef_imp_ch_annuel { get; set; }
        /// <summary>
        /// The O_Cef_imp_* family uses eight suffixes: ch, fr, ecs, ecl, auxvent, auxdist,
        /// deplacement and mobilier. The same eight return in the O_Cef_elec_cons_* and
        /// O_Cef_elec_imp_* families and in their monthly collections. A new suffix therefore needs
        /// a property in each family, a monthly collection where the family has them, and an
        /// instance in the constructor.
        /// </summary>
        public double O_Cef_imp_fr_annuel { get; set; }
        public double O_Cef_imp_ecs_annuel { get; set; }
        public double O_Cef_imp_ecl_annuel { get; set; }
        public double O_Cef_imp_auxvent_annuel { get; set; }
        public double O_Cef_imp_auxdist_annuel { get; set; }
        public double O_Cef_imp_deplacement_annuel { get; set; }
        public double O_Cef_imp_mobilier_annuel { get; set; }
        /// <summary>
        /// Internal value initialized to 0; like the other internal fields it never appears in the
        /// output.
        /// </summary>
        internal double O_Cef_elec_tous_usages_annuel = 0;
        //ajout du calcul des ponderations hivers, ete, intermediaire saison de chauffage et climatisation pour la production electrique
        //ecart sur Production electrique entre COMETH et celui de la RE2020
        public double O_Eef_Prod_PV_annuel { get; set; }
        /// <summary>
        /// Annual production values; the O_Eef_Prod_*_mois collections hold the monthly ones, and
        /// each is stored on its own, with neither computed from the other.
        /// </summary>
        public double O_Eef_Prod_PV_AC_annuel { get; set; }
        public double O_Eef_Prod_Coge_annuel { get; set; }
        public double O_Eef_Prod_Coge_AC_annuel { get; set; }
        /// <summary>
        /// O_TAC_elec_annuel sits beside the PV and Coge variants that follow; the class does not
        /// derive it from them.
        /// </summary>
        public double O_TAC_elec_annuel { get; set; }
        // 8.5.6.3.4 : Énergie produite par les dispositifs basés sur l'exploitation -d'une source d'énergie : 
        // 1. renouvelable partagée par plusieurs logements desservis en chaleur par une source d'énergie située sur la parcelle
        // 2. ou partagée par toutes les zones de la même catégorie connexes desservies en chaleur par une source d'énergie située sur la parcelle 
        // situé sur une tierce parcelle
        public double O_TAC_elec_PV_annuel { get; set; }
        public double O_TAC_elec_Coge_annuel { get; set; }
        /// <summary>
        /// Annual export value, stored apart from the O_Eef_Elec_Exportee_mois monthly collection.
        /// </summary>
        public double O_Eef_Elec_Exportee_annuel { get; set; }

        //ajout de détail des ponderations hivers, ete, intermediaire saison de chauffage et climatisation pour l'electricite pour la repartition par usage - annuel dans un premier temps
        //usage directement imputable
        public double O_Cef_gaz_imp_annuel { get; set; }
        /// <summary>
        /// Per-carrier annual values: gaz, fioul, bois, elec and reseau each get one
        /// O_Cef_*_imp_annuel, followed further down by that carrier's per-suffix breakdown.
        /// </summary>
        public double O_Cef_fioul_imp_annuel { get; set; }
        public double O_Cef_bois_imp_annuel { get; set; }
        public double O_Cef_elec_imp_annuel { get; set; }
        public double O_Cef_reseau_imp_annuel { get; set; }

        //usage imputable avec hivers été saison de chauffage et climatisation
        //gaz
        public double O_Cef_gaz_imp_ch_annuel { get; set; }
        /// <summary>
        /// Carriers do not share the same suffixes: gaz and reseau have ch, fr and ecs, while
        /// fioul, bois and each bois variant have only ch and ecs. The monthly collections follow
        /// this pattern for gaz, fioul, bois and reseau.
        /// </summary>
        public double O_Cef_gaz_imp_fr_annuel { get; set; }
        public double O_Cef_gaz_imp_ecs_annuel { get; set; }
        //fioul
        public double O_Cef_fioul_imp_ch_annuel { get; set; }
        public double O_Cef_fioul_imp_ecs_annuel { get; set; }
        //bois
        public double O_Cef_bois_imp_ch_annuel { get; set; } = 0;
        /// <summary>
        /// The explicit = 0 matches the default a double already has, so these two behave like
        /// every other annual value.
        /// </summary>
        public double O_Cef_bois_imp_ecs_annuel { get; set; } = 0;
        //bois granules
        public double O_Cef_boisgranchaud_imp_ch_annuel { get; set; }
        /// <summary>
        /// Each of the six bois variants has only ch and ecs annual values; none has a monthly
        /// collection or appears in the constructor.
        /// </summary>
        public double O_Cef_boisgranchaud_imp_ecs_annuel { get; set; }
        //bois buches
        public double O_Cef_boisbuchchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisbuchchaud_imp_ecs_annuel { get; set; }
        //bois plaquettes
        public double O_Cef_boisplaqchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisplaqchaud_imp_ecs_annuel { get; set; }
        //bois plaquettes chaudiere / poele a eau
        public double O_Cef_boisplaqpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisplaqpoel_imp_ecs_annuel { get; set; }
        //bois buches chaudiere / poele a eau
        public double O_Cef_boisbuchpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisbuchpoel_imp_ecs_annuel { get; set; }
        //bois granules chaudiere / poele a eau
        public double O_Cef_boisgranpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisgranpoel_imp_ecs_annuel { get; set; }
        //reseau chaleur (1.7 depuis 2019)
        public double O_Cef_reseau_imp_ch_annuel { get; set; }
        public double O_Cef_reseau_imp_fr_annuel { get; set; }
        public double O_Cef_reseau_imp_ecs_annuel { get; set; }

        //ajout du calcul des ponderations hivers, ete, intermediaire saison de chauffage et climatisation pour la repartition par usage suivant la consommation d'electricite  
        public double O_Cef_elec_cons_ch_annuel { get; set; }
        /// <summary>
        /// O_Cef_elec_cons_* and O_Cef_elec_imp_* are two parallel sets of electricity values over
        /// the same eight suffixes, and each annual property has a matching *_mois collection.
        /// </summary>
        public double O_Cef_elec_cons_fr_annuel { get; set; }
        public double O_Cef_elec_cons_ecs_annuel { get; set; }
        public double O_Cef_elec_cons_ecl_annuel { get; set; }
        public double O_Cef_elec_cons_auxvent_annuel { get; set; }
        public double O_Cef_elec_cons_auxdist_annuel { get; set; }
        public double O_Cef_elec_cons_deplacement_annuel { get; set; }
        public double O_Cef_elec_cons_mobilier_annuel { get; set; }
        //  Ajout du calcul des ponderations hivers, ete, saison de chauffage et climatisation pour la repartition par usage suivant l'imputabilite de l'electricite 
        public double O_Cef_elec_imp_ch_annuel { get; set; }
        public double O_Cef_elec_imp_fr_annuel { get; set; }
        public double O_Cef_elec_imp_ecs_annuel { get; set; }
        public double O_Cef_elec_imp_ecl_annuel { get; set; }
        public double O_Cef_elec_imp_auxvent_annuel { get; set; }
        public double O_Cef_elec_imp_auxdist_annuel { get; set; }
        public double O_Cef_elec_imp_deplacement_annuel { get; set; }
        public double O_Cef_elec_imp_mobilier_annuel { get; set; }

        /// <summary>
        /// Internal annual values that start at 0 and stay out of the XML; O_Cef_park_vent and
        /// O_Cef_park_ecl also feed the O_Cef_park sum.
        /// </summary>
        internal double O_Cef_asc = 0;
        internal double O_Cef_esc = 0;
        internal double O_Cef_park_vent = 0;
        internal double O_Cef_park_ecl = 0;
        internal double O_Cef_circ_ecl_annuel = 0;

        /// <summary>
        /// Computed on every read and never stored: for example, O_Cef_park_vent = 120 and
        /// O_Cef_park_ecl = 30 give 150. With no setter and internal access, it is neither assigned
        /// nor serialized.
        /// </summary>
        internal double O_Cef_park
        {
            get { return O_Cef_park_vent + O_Cef_park_ecl; }
        }

        /// <summary>
        /// Every monthly collection uses the same attribute pair: the unnamed XmlArray makes the
        /// wrapper element take the property name, and each entry is written as a Sortie_Mensuelle
        /// element holding an RT_Data_Sortie_Mensuelle.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_fr_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ecs_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ecs_mois { get; set; }

        /// <summary>
        /// These cover the single aggregate bois values only, not the six bois variants declared
        /// above.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ecs_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_fr_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ecs_mois { get; set; }

        /// <summary>
        /// Monthly electricity collections: first the eight O_Cef_elec_imp_*, then the eight
        /// O_Cef_elec_cons_*, in the same suffix order as their annual properties.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_fr_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecs_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecl_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxvent_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxdist_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_deplacement_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_mobilier_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_fr_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_ecs_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_ecl_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_auxvent_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_auxdist_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_deplacement_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_mobilier_mois { get; set; }

        /// <summary>
        /// Monthly production and export collections. The constructor creates them in a different
        /// order from this declaration, which does not matter because each is a separate property.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_AC_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_AC_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Elec_Exportee_mois { get; set; }

        /// <summary>
        /// Annual O_B_* values; their monthly collections follow and are the only monthly ones the
        /// finalizer clears.
        /// </summary>
        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }
        public double O_B_Ecs_annuel { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }

        public double O_E_Sol_zone { get; set; }
        public double O_E_ef_aux_zone { get; set; }

        /// <summary>
        /// The named XmlArray and the item name write each RT_Data_Sortie_Groupe_C as a
        /// Sortie_Groupe_C element inside Sortie_Groupe_C_Collection; the list starts empty.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Groupe_C", Type = typeof(RT_Data_Sortie_Groupe_C))]
        [XmlArray("Sortie_Groupe_C_Collection")]
        public List<RT_Data_Sortie_Groupe_C> Data_Sortie_Groupe_C_Collection { get; set; }

        /// <summary>
        /// Same pattern for mechanical ventilation results: Sortie_Ventilation_Mecanique entries
        /// inside Sortie_Ventilation_Mecanique_Collection.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Ventilation_Mecanique", Type = typeof(RT_Data_Sortie_Ventilation_Mecanique))]
        [XmlArray("Sortie_Ventilation_Mecanique_Collection")]
        public List<RT_Data_Sortie_Ventilation_Mecanique> Data_Sortie_Ventilation_Mecanique_Collection { get; set; }

        /// <summary>
        /// XmlIgnore keeps this public property out of the XML, so after an output file is read
        /// back it holds 0 until assigned.
        /// </summary>
        [XmlIgnore]
        public double O_RatENR_rdch { get; set; } //2025-09

        /// <summary>
        /// Creates all 34 monthly collections and the two child lists so that none is null. A
        /// freshly built zone therefore writes empty wrapper elements rather than leaving them out.
        /// </summary>
        public RT_Data_Sortie_Zone_C()
        {
            O_Cef_gaz_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_gaz_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_gaz_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_cons_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_PV_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_Coge_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_Coge_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_PV_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Elec_Exportee_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            Data_Sortie_Groupe_C_Collection = new List<RT_Data_Sortie_Groupe_C>();
            Data_Sortie_Ventilation_Mecanique_Collection = new List<RT_Data_Sortie_Ventilation_Mecanique>();
        }

        /// <summary>
        /// Runs only when the garbage collector finalizes the zone, on the finalizer thread. It
        /// nulls O_B_Ecs_mois, O_B_Ch_mois, O_B_Fr_mois and both child lists, and leaves the other
        /// monthly collections as they are.
        /// </summary>
        ~RT_Data_Sortie_Zone_C()
        {
            O_B_Ecs_mois = null;
            O_B_Ch_mois = null;
            O_B_Fr_mois = null;
            Data_Sortie_Groupe_C_Collection = null;
            Data_Sortie_Ventilation_Mecanique_Collection = null;
        }


    }

    /// <summary>
    /// Small production record: a Type label, whose expected values the inline comment lists, plus
    /// four annual doubles, all public and serialized.
    /// </summary>
    public class RT_Data_Sortie_Prod_Elec_C : RT_Data_Sortie_Base
    {
        public string Type { get; set; } // Type production PV" ou"Elec cogeneration" ou"Elec consommée"
        public double O_TAC_elec_annuel { get; set; }
    
        public double O_TAC_Global_annuel { get; set; }
        public double O_Eef_elec_AC_annuel { get; set; }
        public double O_Eef_elec_exp_annuel { get; set; }
    }

    /// <summary>
    /// Pairs one RT_TypesPosteConsommation item with its Valeur; both are public, so both go to the
    /// XML.
    /// </summary>
    public class RT_Data_Sortie_Par_Poste : RT_Data_Sortie_Base
    {
        public RT_TypesPosteConsommation Type { get; set; }
        public double Valeur { get; set; }
    }
}
