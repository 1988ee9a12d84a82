/*
 * Holds the building-level results of an energy calculation: annual Cef and Cep totals by use and
 * by energy carrier, export and renewable figures, monthly series, and the Zone_C, Ascenseur_C and
 * Prod_Elec_C result lists. The constructor allocates every monthly collection, the cross matrix
 * and the three lists. A fresh instance, or one built by XmlSerializer through the parameterless
 * constructor, therefore exposes empty containers rather than null ones. Most values are plain
 * properties filled by outside code; two specific-use Cep figures are computed on each read from
 * their Cef counterparts, and one export figure mirrors another. Public members without XmlIgnore
 * go to XML; internal and XmlIgnore members stay in memory only.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System;
using COMETH.Moteur.CO2;
using COMETH.Extensions.Enums;
using RT2012.Data_RT2012.Sortie.Data_RT_Sortie_C;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Constantes;

namespace RT2012.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// AutoDual makes COM generate a dual class interface over all public members, inherited ones
    /// included, and ProgId is the name COM clients use to create the class. Adding, removing or
    /// reordering public members changes that generated interface, which early-bound COM clients
    /// depend on.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Batiment_C")]
    public class RT_Data_Sortie_Batiment_C : RT_Data_Sortie_Base
    {
        /// <summary>
        /// These internal fields are reachable only inside the assembly. XmlSerializer writes only
        /// public members, so none of these values appear in the XML output.
        /// </summary>
        internal bool m_IsProdCogeEnr;
        internal double m_Eep_ren_AC_Annuel;
        internal double E_ep_ren_thermo_ecs;
        internal double E_ep_ren_thermo_ch;
        internal double E_ep_ren_Sol;
        internal double E_ep_ren;

        /// <summary>
        /// Backing fields for the monthly properties below. Each one starts as an empty collection
        /// from the constructor, and only the matching property setter replaces it.
        /// </summary>
        private RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ch_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_Cep_fr_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ecs_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_Cep_aux_ventilateur_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_Cep_aux_distribution_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_ep_Pro_PV_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_ef_Pro_PV_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_E_ep_prelec_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_E_ef_prelec_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_E_ef_prelec_Ch_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_E_ef_prelec_ECS_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ecl_mois;
        private RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecs_mois;

        /// <summary>
        /// Backing lists for Data_Sortie_Ascenseur_C_Collection and Data_Sortie_Zone_C_Collection,
        /// created empty in the constructor.
        /// </summary>
        private List<RT_Data_Sortie_Ascenseur_C> m_Data_Sortie_Ascenseur_C_Collection;
        private List<RT_Data_Sortie_Zone_C> m_Data_Sortie_Zone_C_Collection;

        /// <summary>
        /// XmlIgnore keeps the matrix out of the XML in both directions. After deserialization it
        /// is the empty matrix made by the constructor, not the one that was computed.
        /// </summary>
        [XmlIgnore]
        public COMETH_PEBN_Matrice Matrice_Croise_Cons_EF { get; set; }
        // ************************
        // Constructeur de la classe
        public RT_Data_Sortie_Batiment_C() : base()
        {
            // Each monthly collection is allocated here so callers can add entries without null
            // checks. A property dropped from this list would read as null until something assigns
            // it.
            this.m_O_Cep_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_Cep_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_Cep_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_Cep_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_Cep_aux_ventilateur_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_Cep_aux_distribution_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_ep_Pro_PV_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_ef_Pro_PV_mois = new RT_Data_Sortie_Mensuelle_Collection();
            // O_ef_PV_tot_mois, O_ef_pro_PV_projet_mois and the O_B_*_mois properties are
            // auto-properties with no explicit field, so this constructor line is their only
            // initialisation.
            this.O_ef_PV_tot_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_E_ep_prelec_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_E_ef_prelec_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_ef_pro_PV_projet_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_E_ef_prelec_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.m_O_E_ef_prelec_ECS_mois = new RT_Data_Sortie_Mensuelle_Collection();
            // The matrix has no backing field or lazy getter, so this assignment is the only thing
            // that keeps Matrice_Croise_Cons_EF from being null on a new instance.
            this.Matrice_Croise_Cons_EF = new COMETH_PEBN_Matrice();
            this.m_O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();

            // Both lists start empty. Their properties return whatever list is stored, so code can
            // call Add on them directly after construction.
            m_Data_Sortie_Zone_C_Collection = new List<RT_Data_Sortie_Zone_C>();
            this.m_Data_Sortie_Ascenseur_C_Collection = new List<RT_Data_Sortie_Ascenseur_C>();
            // Data_Sortie_Prod_Elec_C_Collection is an auto-property; without this line it would
            // be null and the XML writer would emit no Sortie_Prod_Elec_C_Collection element.
            this.Data_Sortie_Prod_Elec_C_Collection = new List<RT_Data_Sortie_Prod_Elec_C>();
        }
        // ********************
        // Propriétés générales

        // Surface de plancher SDP = SHON RT
        public double O_Shon_RT { get; set; }

        // Cef
        public double O_Cef_annuel { get; set; }

        // Cef_Spe
        public double O_Cef_spe_annuel { get; set; }

        // Cep
        public double O_Cep_Max { get; set; }
        public double O_Cep_annuel { get; set; }

        // Cep_Spe     
        public double O_Cep_spe_annuel { get; set; }

        // Cep_Spe_Max
        public double O_Cep_Max_spe { get; set; }

        // Bilan BEPOS SUPERIEUR A NIVEAU 1 OU 2
        public double O_Bilan_BEPOS_annuel_niv_1_2 { get; set; }
        // Bilan Max
        public double O_BilanBEPOS_max_1 { get; set; }
        public double O_BilanBEPOS_max_2 { get; set; }

        // Bilan BEPOS SUPERIEUR A NIVEAU 3 OU 4
        public double O_Bilan_BEPOS_annuel_niv_3_4 { get; set; }
        // Bilan Max
        public double O_BilanBEPOS_max_3 { get; set; }
        public double O_BilanBEPOS_max_4 { get; set; }

        // Aep_enr
        public double O_Aepenr { get; set; }

        // RER
        public double O_RER { get; set; }
        // Type de réseau
        public RT_TypesReseauUrbain O_Type_Reseau { get; set; }

        // Part d'énergies renouvelables RDCH
        public double O_RatENR_rdch { get; set; }

        // Part d'énergies renouvelables RD CH et FR
        public double O_RatENR_rdfr { get; set; }

        // ********************
        // Méthodes utilisées pour le calcul de Cef annuel par usage
        // Consommations d'énergie annuelles par poste

        // Chauffage kWh
        public double O_Cef_ch_annuel { get; set; }
        // Consommations d'énergie annuelles par poste

        // Refroidissement kWh
        public double O_Cef_fr_annuel { get; set; }

        // ECS kWh
        public double O_Cef_ecs_annuel { get; set; }

        // Eclairage kWh

        public double O_Cef_ecl_annuel { get; set; }

        // Auxiliaires ventilation kWh
        public double O_Cef_aux_ventilateur_annuel { get; set; }

        // Auxiliaires pompes kWh
        // (Auxiliaires chauffage + refroidissement + ECS + AE de l'ECL et de la VMC)
        public double O_Cef_aux_distribution_annuel { get; set; }

        // Consommations d'éléctricité des ustensiles spécifiques kWh 

        // Cef_us_mob
        public double O_Cef_us_mob_annuel { get; set; }

        // Cef_us_immob
        public double O_Cef_us_immob_annuel { get; set; }

        // Cef_AUE
        public double O_Cef_AUE_annuel { get; set; }

        // Consommations d'énergie annuelles production locale d'électricité
        public double O_ef_Pro_PV_annuel { get; set; }
        /// <summary>
        /// O_E_ef_prelec_annuel is public and serialized, while its monthly counterpart
        /// O_E_ef_prelec_mois is internal and is not written to XML.
        /// </summary>
        public double O_E_ef_prelec_annuel { get; set; }
        public double O_ef_Pro_PV_projet_annuel { get; set; }

        public double O_ef_PV_tot_annuel { get; set; }
        /// <summary>
        /// The Ch and ECS annual prelec values are marked XmlIgnore, and their monthly counterparts
        /// are internal, so this breakdown never reaches the XML.
        /// </summary>
        [XmlIgnore]
        public double O_E_ef_prelec_Ch_annuel { get; set; }

        [XmlIgnore]
        public double O_E_ef_prelec_ECS_annuel { get; set; }
        // Consommations d'énergie annuelles en énergie primaire

        // Eprimaire = Cef * Coef EP
        // Chauffage
        public double O_Cep_ch_annuel { get; set; }
        // Refroidissement
        public double O_Cep_fr_annuel { get; set; }
        // ECS
        public double O_Cep_ecs_annuel { get; set; }
        // Eclairage
        public double O_Cep_ecl_annuel { get; set; }
        // Ventilation
        public double O_Cep_aux_ventilateur_annuel { get; set; }
        // Auxiliaires
        public double O_Cep_aux_distribution_annuel { get; set; }

        ///// <summary>
        ///// ustensiles spécifiques mobiles
        ///// </summary>
        public double O_Cep_us_mob_annuel
        {
            // Nothing is stored here: each read multiplies the current O_Cef_us_mob_annuel by the
            // electricity primary-energy coefficient returned by COMETH_Constantes.m_Coef_EP. For
            // example, a coefficient of 2 and a Cef of 1000 give 2000, and the result changes as
            // soon as the Cef value changes.
            get { return this.O_Cef_us_mob_annuel * COMETH_Constantes.m_Coef_EP( E_Id_En_Gen.Electricite); }
            // Any assignment throws System.Exception. The property is still public read/write, so
            // XmlSerializer writes it out, but reading back XML that contains this element calls
            // this setter and throws.
            set { throw new Exception("Property read only"); }
        }
        ///// <summary>
        ///// ustensiles spécifiques immobilier
        ///// </summary>
        public double O_Cep_us_immob_annuel
        {
            // Computed the same way as O_Cep_us_mob_annuel, but from O_Cef_us_immob_annuel. It
            // uses the same electricity coefficient and has the same throwing setter.
            get { return this.O_Cef_us_immob_annuel * COMETH_Constantes.m_Coef_EP( E_Id_En_Gen.Electricite); }
            set { throw new Exception("Property read only"); }
        }

        ///// <summary>
        ///// Production PV
        ///// </summary>
        public double O_ep_Pro_PV_annuel { get; set; }
        public double O_E_ep_prelec_annuel { get; set; }

        // Energie importée réseau Gaz
        // Combustible : gaz naturel
        //Cep en kWhEP issu du gaz
        public double O_Cep_ch_gaz_annuel { get; set; }

        public double O_Cep_fr_gaz_annuel { get; set; }

        public double O_Cep_ecs_gaz_annuel { get; set; }

        public double O_Cep_gaz_annuel { get; set; }

        // Energie importée réseau Fioul
        // Combustible : fioul domestique

        //Cep en kWhEP issu du fioul
        public double O_Cep_ch_fioul_annuel { get; set; }
        public double O_Cep_fr_fioul_annuel { get; set; }
        public double O_Cep_ecs_fioul_annuel { get; set; }
        public double O_Cep_fioul_annuel { get; set; }

        // Energie importée réseau Charbon
        // Combustible : charbon 

        //Cep en kWhEP issu du charbon
        public double O_Cep_ch_charbon_annuel { get; set; }

        public double O_Cep_fr_charbon_annuel { get; set; }

        public double O_Cep_ecs_charbon_annuel { get; set; }

        public double O_Cep_charbon_annuel { get; set; }

        // Energie importée réseau boisé
        // Combustible : bois

        //Cep en kWhEP issu du bois
        public double O_Cep_ch_bois_annuel { get; set; }

        public double O_Cep_fr_bois_annuel { get; set; }

        public double O_Cep_ecs_bois_annuel { get; set; }

        public double O_Cep_bois_annuel { get; set; }

        // Energie importée réseau Electrique
        // Combustible : electricité

        //Cep en kWhEP issu de l'électricité
        public double O_Cep_ch_elec_annuel { get; set; }
        public double O_Cep_fr_elec_annuel { get; set; }
        public double O_Cep_ecs_elec_annuel { get; set; }
        public double O_Cep_ecl_elec_annuel { get; set; }
        public double O_Cep_auxv_elec_annuel { get; set; }
        public double O_Cep_auxs_elec_annuel { get; set; }
        public double O_Cep_elec_annuel { get; set; }

        // Energie importée réseau de chaleur 

        //Cep en kWhEP issu du réseau de chaleur
        public double O_Cep_ch_reseau_chaleur_annuel { get; set; }
        public double O_Cep_fr_reseau_chaleur_annuel { get; set; }
        public double O_Cep_ecs_reseau_chaleur_annuel { get; set; }
        public double O_Cep_reseau_chaleur_annuel { get; set; }


        // Calcul des coefs de chaque poste de conso

        public double O_Cef_gaz_annuel { get; set; }
        public double O_Cef_fioul_annuel { get; set; }
        public double O_Cef_charbon_annuel { get; set; }
        public double O_Cef_bois_annuel { get; set; }
        public double O_Cef_elec_annuel { get; set; }

        public double O_Cef_reseau_chaleur_annuel { get; set; }
        public double O_Cep_nr_annuel { get; set; }

        [XmlIgnore]
        public double O_Cep_ren_annuel { get; set; }

        /// <summary>
        /// Energies produites électricité exportée
        /// </summary>
        public double O_Eef_elec_exp_tot_annuel { get; set; }
        /// <summary>
        /// The getter returns O_Eef_elec_exp_tot_annuel unchanged, with no coefficient applied, so
        /// the two properties always read the same number. The setter throws on assignment,
        /// including an assignment made by XmlSerializer while reading.
        /// </summary>
        public double O_Eep_elec_exp_tot_annuel_niv_1_2 { get { return this.O_Eef_elec_exp_tot_annuel; } set { throw new Exception("Property read only"); } }

        /// <summary>
        /// Unlike the niv_1_2 figure, this value is stored and set on its own; nothing in this
        /// class ties it to O_Eef_elec_exp_tot_annuel.
        /// </summary>
        public double O_Eep_elec_exp_tot_annuel_niv_3_4 { get; set; }
        /// <summary>
        /// The XmlArray name replaces the property name as the wrapper element, and each item is
        /// written as a Sortie_Prod_Elec_C element.
        /// </summary>
        [XmlArray("Sortie_Prod_Elec_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Prod_Elec_C", Type = typeof(RT_Data_Sortie_Prod_Elec_C))]
        public System.Collections.Generic.List<RT_Data_Sortie_Prod_Elec_C> Data_Sortie_Prod_Elec_C_Collection { get; set; }

        public double O_TAC_elec_annuel { get; set; }

        [XmlIgnore]
        public double O_Cef_Ch_comb_bat { get; set; }

        [XmlIgnore]
        public double O_Cef_ECS_comb_bat { get; set; }

        /// <summary>
        /// These internal arrays are not allocated by the constructor, so they stay null until
        /// assigned. They are not serialized, so a deserialized instance always has them null.
        /// </summary>
        [XmlIgnore]
        internal double[] O_Q_elecTsus_cons { get; set; }
        [XmlIgnore]
        internal double[] O_Ef_prod_PV_tot { get; set; }
        [XmlIgnore]
        internal double[] O_Ef_prod_PV_projet { get; set; }

        /// <summary>
        /// The *_imp_* properties split imported Cef by carrier and use. Nothing in this class sums
        /// them into the carrier totals such as O_Cef_gaz_annuel; any such relationship is kept by
        /// the code that fills them.
        /// </summary>
        public double O_Cef_gaz_imp_ch_annuel { get; set; }

        public double O_Cef_gaz_imp_fr_annuel { get; set; }

        public double O_Cef_gaz_imp_ecs_annuel { get; set; }

        public double O_Cef_fioul_imp_ch_annuel { get; set; }

        public double O_Cef_fioul_imp_fr_annuel { get; set; }

        public double O_Cef_fioul_imp_ecs_annuel { get; set; }

        public double O_Cef_charbon_imp_ch_annuel { get; set; }

        public double O_Cef_charbon_imp_fr_annuel { get; set; }

        public double O_Cef_charbon_imp_ecs_annuel { get; set; }

        public double O_Cef_boisgran_imp_ch_annuel { get; set; }

        public double O_Cef_boisgran_imp_fr_annuel { get; set; }

        public double O_Cef_boisgran_imp_ecs_annuel { get; set; }

        public double O_Cef_boisbuch_imp_ch_annuel { get; set; }

        public double O_Cef_boisbuch_imp_fr_annuel { get; set; }

        public double O_Cef_boisbuch_imp_ecs_annuel { get; set; }

        public double O_Cef_boisplaq_imp_ch_annuel { get; set; }

        public double O_Cef_boisplaq_imp_fr_annuel { get; set; }

        public double O_Cef_boisplaq_imp_ecs_annuel { get; set; }

        public double O_Cef_boisgranpoel_imp_ch_annuel { get; set; }

        public double O_Cef_boisgranpoel_imp_fr_annuel { get; set; }

        public double O_Cef_boisgranpoel_imp_ecs_annuel { get; set; }

        public double O_Cef_boisbuchpoel_imp_ch_annuel { get; set; }

        public double O_Cef_boisbuchpoel_imp_fr_annuel { get; set; }

        public double O_Cef_boisbuchpoel_imp_ecs_annuel { get; set; }

        public double O_Cef_boisplaqpoel_imp_ch_annuel { get; set; }

        public double O_Cef_boisplaqpoel_imp_fr_annuel { get; set; }

        public double O_Cef_boisplaqpoel_imp_ecs_annuel { get; set; }

        public double O_Cef_elec_imp_ch_annuel { get; set; }

        public double O_Cef_elec_imp_fr_annuel { get; set; }

        public double O_Cef_elec_imp_ecs_annuel { get; set; }

        public double O_Cef_elec_imp_ecl_annuel { get; set; }

        public double O_Cef_elec_imp_auxv_annuel { get; set; }

        public double O_Cef_elec_imp_auxs_annuel { get; set; }
        /// <summary>
        /// Only the electricity carrier has an AUE entry. The other carriers are split into ch, fr
        /// and ecs only.
        /// </summary>
        public double O_Cef_elec_imp_AUE_annuel { get; set; }

        public double O_Cef_reseau_chaleur_imp_ch_annuel { get; set; }

        public double O_Cef_reseau_chaleur_imp_fr_annuel { get; set; }

        public double O_Cef_reseau_chaleur_imp_ecs_annuel { get; set; }

        /// <summary>
        /// The internal properties from here to O_Tap_coge_ECS are not serialized and are not
        /// visible to COM clients. Their values exist only in memory.
        /// </summary>
        internal double O_Cef_elec_ts_us_annuel { get; set; }

        internal double O_Tapl_PV { get; set; }

        internal double O_Tcv_PV { get; set; }

        internal double O_Tap_PV { get; set; }

        internal double O_Tacl_coge { get; set; }

        internal double O_Tcv_coge_Ch { get; set; }

        internal double O_Tcv_coge_ECS { get; set; }

        internal double O_Tap_coge_Ch { get; set; }

        internal double O_Tap_coge_ECS { get; set; }

        /// <summary>
        /// XmlIgnore keeps this total out of the XML even though the property is public.
        /// </summary>
        [XmlIgnore]
        public double O_Cef_comb_tot_coge_annuel { get; set; }

        /// <summary>
        /// The annual B values are plain stored numbers. Their monthly series are the O_B_*_mois
        /// collections further down, and nothing in this class checks that the two agree.
        /// </summary>
        public double O_B_Ch_annuel { get; set; }

        public double O_B_Fr_annuel { get; set; }

        // *********** ECS ************

        public double O_B_Ecs_annuel { get; set; }

        // *********** ECL ************

        public double O_B_Ecl_annuel { get; set; }

        // *********** Panneaux PV ************

        // Energie produite par la totalité des PV 
        public double O_E_Sol_bat { get; set; }

        // Energie auxiliaire des PV
        public double O_E_ef_aux_bat { get; set; }

        // *****************************
        // Consommations d'énergie mois
        // *****************************

        // Chauffage
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ch_mois { get { return m_O_Cep_ch_mois; }  set { m_O_Cep_ch_mois = value; } }

        // Refroidissement
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_fr_mois { get { return m_O_Cep_fr_mois; } set { m_O_Cep_fr_mois = value; } }

        // ECS
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ecs_mois { get { return m_O_Cep_ecs_mois; } set { m_O_Cep_ecs_mois = value; } }

        // Eclairage
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ecl_mois { get { return m_O_Cep_ecl_mois; } set { m_O_Cep_ecl_mois = value; } }

        // Ventilateur
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_aux_ventilateur_mois { get { return m_O_Cep_aux_ventilateur_mois; } set { m_O_Cep_aux_ventilateur_mois = value; } }

        // Auxiliaires
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_aux_distribution_mois { get { return m_O_Cep_aux_distribution_mois; } set { m_O_Cep_aux_distribution_mois = value; } }

        // *******************
        // Production locale d'électricité mois

        // Production PV
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_ep_Pro_PV_mois { get { return m_O_ep_Pro_PV_mois; } set { m_O_ep_Pro_PV_mois = value; } }
        /// <summary>
        /// Internal, so this monthly PV series is not written to XML, unlike its public
        /// primary-energy counterpart O_ep_Pro_PV_mois above.
        /// </summary>
        internal RT_Data_Sortie_Mensuelle_Collection O_ef_Pro_PV_mois { get { return m_O_ef_Pro_PV_mois; } set { m_O_ef_Pro_PV_mois = value; } }
        /// <summary>
        /// An internal auto-property with no field; it gets its empty collection only from the
        /// constructor.
        /// </summary>
        internal RT_Data_Sortie_Mensuelle_Collection O_ef_pro_PV_projet_mois { get; set; }

        internal RT_Data_Sortie_Mensuelle_Collection O_ef_PV_tot_mois { get; set; }
        /// <summary>
        /// The primary-energy prelec series is public and serialized. Its final-energy counterpart
        /// and the Ch and ECS splits below are internal and stay in memory only.
        /// </summary>
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_E_ep_prelec_mois { get { return m_O_E_ep_prelec_mois; } set { m_O_E_ep_prelec_mois = value; } }
        /// <summary>
        /// Reads and writes the m_O_E_ef_prelec_mois field. Assigning null here leaves the getter
        /// returning null.
        /// </summary>
        internal RT_Data_Sortie_Mensuelle_Collection O_E_ef_prelec_mois { get { return m_O_E_ef_prelec_mois; } set { m_O_E_ef_prelec_mois = value; } }

        internal RT_Data_Sortie_Mensuelle_Collection O_E_ef_prelec_Ch_mois { get { return m_O_E_ef_prelec_Ch_mois; } set { m_O_E_ef_prelec_Ch_mois = value; } }

        internal RT_Data_Sortie_Mensuelle_Collection O_E_ef_prelec_ECS_mois { get { return m_O_E_ef_prelec_ECS_mois; } set { m_O_E_ef_prelec_ECS_mois = value; } }

        // Puissance thermique délivrée par les systèmes de chauffage (production primaire)
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }


        // Puissance thermique délivrée par les systèmes de refroidissement (production primaire)
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }

        // Puissance thermique délivrée par les systèmes d'Ecs (production primaire)
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois
        {
            // Backed by the explicit field m_O_B_Ecs_mois, while the neighbouring O_B_Ch_mois,
            // O_B_Fr_mois and O_B_Ecl_mois are auto-properties. All four start as empty
            // collections from the constructor.
            get { return m_O_B_Ecs_mois; }
            set { m_O_B_Ecs_mois = value; }
        }

        // Puissance thermique délivrée par l'Eclairage (production primaire)
        [XmlArray()]
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            // An auto-property that is initialised only by the constructor; the attributes above
            // make each item a Sortie_Mensuelle element.
            get;
            set;
        }

        // Collection de sortie de thermique zone
        [XmlArray("Sortie_Zone_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Zone_C", Type = typeof(RT_Data_Sortie_Zone_C))]
        public List<RT_Data_Sortie_Zone_C> Data_Sortie_Zone_C_Collection
        {
            // The getter returns the stored list as is, and the setter accepts any value,
            // including null. The constructor's empty list is there only until something replaces
            // it.
            get { return this.m_Data_Sortie_Zone_C_Collection; }
            set { this.m_Data_Sortie_Zone_C_Collection = value; }
        }

        // Collection de sortie des ascenseurs
        [XmlIgnore]
        [XmlArray("Sortie_Ascenseur_C_Collection")]
        [XmlArrayItem(ElementName = "Sortie_Ascenseur_C", Type = typeof(RT_Data_Sortie_Ascenseur_C))]
        public List<RT_Data_Sortie_Ascenseur_C> Data_Sortie_Ascenseur_C_Collection
        {
            // XmlIgnore takes precedence over the XmlArray and XmlArrayItem attributes above, so
            // this list is neither written nor read. After deserialization it is the empty list
            // from the constructor.
            get { return this.m_Data_Sortie_Ascenseur_C_Collection; }
            set { this.m_Data_Sortie_Ascenseur_C_Collection = value; }
        }

    }
}
