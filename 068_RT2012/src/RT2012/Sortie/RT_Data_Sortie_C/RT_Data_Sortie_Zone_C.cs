using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Xml.Linq;

using RT2012.Sortie.RT_Data_Sortie_Periodique;

using RT2012.Extensions;
using RT2012.Extensions.Enums;

using COMETH.Moteur.Constantes;
using COMETH.Moteur.CO2;
using RT2012.Typologie;

using System.Xml.Schema;




namespace RT2012.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// COM-visible output record for one zone, serialised to XML. The AutoDual interface exposes
    /// every public member to COM callers, so renaming or reordering members changes the interface
    /// they bind to.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgIdAttribute("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Zone_C")]
    public class RT_Data_Sortie_Zone_C : RT_Data_Sortie_Base
    {

        /// <summary>
        /// Read by O_Cep_Max_spe to decide whether the residential allowance is added.
        /// </summary>
        protected RT2012.Extensions.RT_Usage m_Usage;

        #region Variables internes

        /// <summary>
        /// Heating-network CO2 content, internal, so it is neither exposed to COM nor written by
        /// the XML serialiser.
        /// </summary>
        internal double m_Contenu_CO2_Reseau_Ch;

        internal double m_Contenu_CO2_Reseau_Fr;

        /// <summary>
        /// Cep max reglementaire
        /// </summary>
        private double m_O_Cep_Max;

        /// <summary>
        /// Cep max reglementaire spe (avec conditionnement)
        /// </summary>
        private double m_O_Cep_Max_spe;

        /// <summary>
        /// Monthly primary-energy series per end use. They are created in the constructor so
        /// serialisation and callers never meet a null collection.
        /// </summary>
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ch_mois;
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Cep_fr_mois;
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ecs_mois;
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Cep_aux_ventilateur_mois;
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Cep_aux_distribution_mois;
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_Cep_ecl_mois;

        /// <summary>
        /// Monthly hot-water need, held in a backing field, unlike the heating, cooling and
        /// lighting needs, which use auto-properties set in the constructor.
        /// </summary>
        private RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecs_mois;

        #endregion

        #region Liste des RT_Data_Sortie_Group_C

        /// <summary>
        /// Group outputs of the zone, created empty in the constructor. An empty list serialises as
        /// an empty Sortie_Groupe_C_Collection element.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_C> m_Data_Sortie_Groupe_C_Collection;

        #endregion

        #region Liste des RT_Data_Sortie_Ventilation_Mecanique

        private List<RT_Data_Sortie_Ventilation_Mecanique> m_Data_Sortie_Ventilation_Mecanique_Collection;

        #endregion

        #region Proprietes RT 2012 C (CEP CREF CEF etc)

        /// <summary>
        /// SHON RT RT2012 CMULTI : Input Automate pour factorisation de la surchauffe
        /// </summary>
        public double O_Shon_RT { get; set; }
        /// <summary>
        /// SHAB RT RT2012 CMULTI : Input Automate pour factorisation de la surchauffe
        /// </summary>
        public double O_SHAB { get; set; }

        /// <summary>
        /// SURFACE UTILE RT RT2012 CMULTI : Input Automate
        /// </summary>
        public double O_SURT { get; set; }


        /// <summary>
        /// Set this before reading O_Cep_Max_spe, since that value depends on it.
        /// </summary>
        public RT2012.Extensions.RT_Usage Usage
        {
            get { return m_Usage; }
            set { m_Usage = value; }
        }

        /// <summary>
        /// The three cross matrices are kept out of the XML. Their content reaches the output only
        /// through the read-only properties that index into them.
        /// </summary>
        [XmlIgnore]
        public COMETH_PEBN_Matrice Matrice_Croise_Cons_EF { get; set; }

        [XmlIgnore]
        public COMETH_PEBN_Matrice Matrice_Croise_Energie_Imp { get; set; }
        
        [XmlIgnore]
        public COMETH_PEBN_Matrice Matrice_Croise_EmissionCO2 { get; set; }


        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Zone_C()
        {
            #region Initialisation des sorties mensuelles

            // Every monthly collection is allocated here so that the getters and the XML
            // serialiser never return null on a fresh zone.
            m_O_Cep_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Cep_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Cep_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Cep_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Cep_aux_ventilateur_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Cep_aux_distribution_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();

            // These three are auto-properties with no backing field, so they are initialised
            // through the property.
            this.O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();

            #endregion


            this.m_Data_Sortie_Groupe_C_Collection = new List<RT_Data_Sortie_Groupe_C>();
            this.m_Data_Sortie_Ventilation_Mecanique_Collection = new List<RT_Data_Sortie_Ventilation_Mecanique>();

            // The matrices must exist before any indexed getter runs. Replacing one with null
            // makes those getters throw NullReferenceException.
            Matrice_Croise_Cons_EF = new COMETH_PEBN_Matrice();
            Matrice_Croise_Energie_Imp = new COMETH_PEBN_Matrice();
            Matrice_Croise_EmissionCO2 = new COMETH_PEBN_Matrice();


        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_Zone_C()
        {
            #region Destruction des sorties mensuelles

            // Only drops references. The finaliser frees no unmanaged resource and leaves
            // O_B_Ch_mois, O_B_Fr_mois, O_B_Ecl_mois and the CO2 matrix as they are.
            m_O_Cep_ch_mois = null;
            m_O_Cep_fr_mois = null;
            m_O_Cep_ecs_mois = null;
            m_O_Cep_ecl_mois = null;
            m_O_Cep_aux_ventilateur_mois = null;
            m_O_Cep_aux_distribution_mois = null;

            m_O_B_Ecs_mois = null;

            #endregion

            this.m_Data_Sortie_Groupe_C_Collection = null;
            this.m_Data_Sortie_Ventilation_Mecanique_Collection = null;


            Matrice_Croise_Cons_EF = null;
            Matrice_Croise_Energie_Imp = null;

            
        }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone hors PV
        /// </summary>
        public double O_Cef_annuel { get; set; }
        /// <summary>
        /// Regulatory maximum. The adjusted value is O_Cep_Max_spe.
        /// </summary>
        public double O_Cep_Max
        {
            get { return this.m_O_Cep_Max; }
            set { this.m_O_Cep_Max = value; }
        }

        public double O_BilanBEPOS_max_1 { get; set; }
        public double O_BilanBEPOS_max_2 { get; set; }
        public double O_BilanBEPOS_max_3 { get; set; }
        public double O_BilanBEPOS_max_4 { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone
        /// </summary>
        public double O_Cep_annuel { get; set; }

        public double O_Cep_spe_annuel { get; set; }

        /// <summary>
        /// Computed on every read and not stored, so the spe field is never used. For MAISON or
        /// APPARTEMENT, 12 is added: with O_Cep_Max = 50 it returns 62, and for any other usage it
        /// returns 50.
        /// </summary>
        public double O_Cep_Max_spe
        {
            get
            {
                // Only these two usages get the allowance. Every other value, including the
                // default of m_Usage, returns the plain maximum.
                if (m_Usage == RT_Usage.Maison_individuelle || m_Usage == RT_Usage.Residentiel_collectif)
                    return this.m_O_Cep_Max + 12.00;
                else
                    return this.m_O_Cep_Max;
            }
        }

        public double O_Aepenr { get; set; }

        #region Consommations en énergie finale annuelle de la zone par importation

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Plaquettes - Besoins Ecs
        /// </summary>
        public double O_Cef_boisplaq_imp_ecs_annuel
        {
            // Matrice_Croise_Energie_Imp is indexed as [end use, fuel]. Rows: 0 heating, 1
            // cooling, 2 hot water, 3 lighting, 4 fan auxiliaries, 5 distribution auxiliaries, 6
            // specific electricity. Columns: 0 gas, 1 fuel oil, 2 coal, 3 pellets, 4 logs, 5
            // chips, 6 pellet stove, 7 log stove, 8 chip stove, 9 electricity, 10 heating network.
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 5]; }
            // The setter exists so that XmlSerializer writes the property, since it only emits
            // members with public get and set. Deserialising XML that contains this element
            // therefore throws.
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Plaquettes et Poêle à bois - Besoins chauffage 
        /// </summary>
        public double O_Cef_boisplaqpoel_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 8]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Plaquettes et Poêle à bois - Besoins froid 
        /// </summary>
        public double O_Cef_boisplaqpoel_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 8]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Plaquettes et Poêle à bois - Besoins Ecs
        /// </summary>
        public double O_Cef_boisplaqpoel_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 8]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Bûches et Poêle à bois - Besoins chauffage 
        /// </summary>
        public double O_Cef_boisbuchpoel_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 7]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Bûches et Poêle à bois - Besoins froid 
        /// </summary>
        public double O_Cef_boisbuchpoel_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 7]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Bûches et Poêle à bois - Besoins Ecs
        /// </summary>
        public double O_Cef_boisbuchpoel_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 7]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Granulés et Poêle à bois - Besoins chauffage 
        /// </summary>
        public double O_Cef_boisgranpoel_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 6]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Granulés et Poêle à bois - Besoins froid 
        /// </summary>
        public double O_Cef_boisgranpoel_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 6]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Bois Granulés et Poêle à bois - Besoins Ecs
        /// </summary>
        public double O_Cef_boisgranpoel_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 6]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins chauffage 
        /// </summary>
        public double O_Cef_elec_imp_ch_annuel
        {
            // Electricity is the only column that also feeds rows 3 to 6.
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins froid 
        /// </summary>
        public double O_Cef_elec_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins Ecs
        /// </summary>
        public double O_Cef_elec_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins Eclairage 
        /// </summary>
        public double O_Cef_elec_imp_ecl_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[3, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins auxiliaires ventilateur
        /// </summary>
        public double O_Cef_elec_imp_auxv_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[4, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins auxiliaires Distribution
        /// </summary>
        public double O_Cef_elec_imp_auxs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[5, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Electricité - Besoins électriques spécifiques
        /// </summary>
        public double O_Cef_elec_imp_AUE_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[6, 9]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Réseau de chaleur - Besoins chauffage 
        /// </summary>
        public double O_Cef_reseau_chaleur_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 10]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Réseau de chaleur - Besoins froid 
        /// </summary>
        public double O_Cef_reseau_chaleur_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 10]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale de la zone par importation - Réseau de chaleur - Besoins Ecs
        /// </summary>
        public double O_Cef_reseau_chaleur_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 10]; }
            set { throw new Exception("Property read only"); }
        }
        #endregion

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (chauffage)
        /// </summary>
        public double O_Cef_ch_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (refroidissement)
        /// </summary>
        public double O_Cef_fr_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (Eau Chaude Sanitaire)
        /// </summary>
        public double O_Cef_ecs_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (Eclairage)
        /// </summary>
        public double O_Cef_ecl_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (Auxiliaires de ventilation)
        /// </summary>
        public double O_Cef_aux_ventilateur_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (Auxiliaires de distribution)
        /// </summary>
        public double O_Cef_aux_distribution_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (US mobiles)
        /// </summary>
        public double O_Cef_us_mob_annuel { get; set; }
        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (US immobiles)
        /// </summary>
        public double O_Cef_us_immob_annuel { get; set; }


        /// <summary>
        /// Read from the final-energy matrix, not the import matrix, at [specific electricity,
        /// electricity].
        /// </summary>
        public double O_Cef_AUE_annuel
        {
            get
            {
                return Matrice_Croise_Cons_EF.Matrice[6, 9];
            }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone
        /// (Electricité pour les TS attnères aux US (ascenseur, ))
        /// </summary>
        internal double O_Cef_elec_ts_us_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone (chauffage)
        /// </summary>
        public double O_Cep_ch_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone (refroidissement)
        /// </summary>
        public double O_Cep_fr_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone (Eau Chaude Sanitaire)
        /// </summary>
        public double O_Cep_ecs_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone (Eclairage)
        /// </summary>
        public double O_Cep_ecl_annuel { get; set; }
        public double O_Cep_aux_ventilateur_annuel { get; set; }

        public double O_Cep_aux_distribution_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone (US mobiles)
        /// </summary>
        public double O_Cep_us_mob_annuel
        {
            // Derived from final energy with the electricity primary-energy factor. For example,
            // with 100 final and a factor of 2.58, the result is 258. Set O_Cef_us_mob_annuel
            // instead of this property.
            get { return O_Cef_us_mob_annuel * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite); }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone (US immobiles)
        /// </summary>
        public double O_Cep_us_immob_annuel
        {
            // Same conversion as the mobile case, applied to O_Cef_us_immob_annuel.
            get { return O_Cef_us_immob_annuel * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite); }
            set { throw new Exception("Property read only"); }
        }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible gaz - Besoins chauffage
        /// </summary>
        public double O_Cep_ch_gaz_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible gaz - Besoins froid
        /// </summary>
        public double O_Cep_fr_gaz_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible gaz - Besoins ECS
        /// </summary>
        public double O_Cep_ecs_gaz_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la matrice - combustible gaz - Tous usages
        /// </summary>
        public double O_Cep_gaz_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible fioul - Besoins chauffage
        /// </summary>
        public double O_Cep_ch_fioul_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible fioul - Besoins froid
        /// </summary>
        public double O_Cep_fr_fioul_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible fioul - Besoins ECS
        /// </summary>
        public double O_Cep_ecs_fioul_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la matrice - combustible fioul - Tous usages
        /// </summary>
        public double O_Cep_fioul_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible charbon - Besoins chauffage
        /// </summary>
        public double O_Cep_ch_charbon_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible charbon - Besoins froid
        /// </summary>
        public double O_Cep_fr_charbon_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible charbon - Besoins ECS
        /// </summary>
        public double O_Cep_ecs_charbon_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la matrice - combustible charbon - Tous usages
        /// </summary>
        public double O_Cep_charbon_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible bois - Besoins chauffage
        /// </summary>
        public double O_Cep_ch_bois_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible bois - Besoins froid
        /// </summary>
        public double O_Cep_fr_bois_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible bois - Besoins ECS
        /// </summary>
        public double O_Cep_ecs_bois_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la matrice - combustible bois - Tous usages
        /// </summary>
        public double O_Cep_bois_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible électricité - Besoins chauffage
        /// </summary>
        public double O_Cep_ch_elec_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible électricité - Besoins froid
        /// </summary>
        public double O_Cep_fr_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible électricité - Besoins ECS
        /// </summary>
        public double O_Cep_ecs_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible électricité - Besoin d'éclairage
        /// </summary>
        public double O_Cep_ecl_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible électricité - Besoin auxv
        /// </summary>
        public double O_Cep_auxv_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible électricité - Besoin auxs
        /// </summary>
        public double O_Cep_auxs_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la matrice - combustible électricité - Tous usages
        /// </summary>
        public double O_Cep_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible réseau de chaleur - Besoins chauffage
        /// </summary>
        public double O_Cep_ch_reseau_chaleur_annuel { get; set; }

        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible réseau de chaleur - Besoins froid
        /// </summary>
        public double O_Cep_fr_reseau_chaleur_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la zone - Combustible réseau de chaleur - Besoins ECS
        /// </summary>
        public double O_Cep_ecs_reseau_chaleur_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie primaire annuelle de la matrice - combustible réseau de chaleur - Tous usages
        /// </summary>
        public double O_Cep_reseau_chaleur_annuel { get; set; }



        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible gaz
        /// </summary>
        public double O_Cef_gaz_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible fioul
        /// </summary>
        public double O_Cef_fioul_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible charbon
        /// </summary>
        public double O_Cef_charbon_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois
        /// </summary>
        public double O_Cef_bois_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible électricité
        /// </summary>
        public double O_Cef_elec_annuel { get; set; }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible réseau de chaleur
        /// </summary>
        public double O_Cef_reseau_chaleur_annuel { get; set; }


        #region Consommations en énergie finale annuelle de la zone - Combustible fossile par importation

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible gaz - Besoins chauffage - Importation
        /// </summary>
        public double O_Cef_gaz_imp_ch_annuel
        {
            // Column 0 is gas. Row 0 is heating, 1 is cooling and 2 is hot water, as in the other
            // fuel blocks.
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 0]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible gaz - Besoins froid
        /// </summary>
        public double O_Cef_gaz_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 0]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible gaz - Besoins Ecs
        /// </summary>
        public double O_Cef_gaz_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 0]; }
            set { throw new Exception("Property read only"); }
        }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible fioul - Besoins chauffage - Importation
        /// </summary>
        public double O_Cef_fioul_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 1]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible fioul - Besoins froid
        /// </summary>
        public double O_Cef_fioul_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 1]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible fioul - Besoins Ecs
        /// </summary>
        public double O_Cef_fioul_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 1]; }
            set { throw new Exception("Property read only"); }
        }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible charbon - Besoins chauffage - Importation
        /// </summary>
        public double O_Cef_charbon_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 2]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible charbon - Besoins froid
        /// </summary>
        public double O_Cef_charbon_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 2]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible charbon - Besoins Ecs
        /// </summary>
        public double O_Cef_charbon_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 2]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois granulé - Besoins chauffage - Importation
        /// </summary>
        public double O_Cef_boisgran_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 3]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois granulé - Besoins froid
        /// </summary>
        public double O_Cef_boisgran_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 3]; }
            set { throw new Exception("Property read only"); }
        }
        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois granulé - Besoins Ecs
        /// </summary>
        public double O_Cef_boisgran_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 3]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois bûches - Besoins chauffage - Importation
        /// </summary>
        public double O_Cef_boisbuch_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 4]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois bûches - Besoins froid
        /// </summary>
        public double O_Cef_boisbuch_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 4]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois bûches - Besoins Ecs
        /// </summary>
        public double O_Cef_boisbuch_imp_ecs_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[2, 4]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois plaq - Besoins chauffage - Importation
        /// </summary>
        public double O_Cef_boisplaq_imp_ch_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[0, 5]; }
            set { throw new Exception("Property read only"); }
        }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone - Combustible bois plaq - Besoins froid
        /// </summary>
        public double O_Cef_boisplaq_imp_fr_annuel
        {
            get { return this.Matrice_Croise_Energie_Imp.Matrice[1, 5]; }
            set { throw new Exception("Property read only"); }
        }
        #endregion

        /// <summary>
        /// Internal members such as this are neither serialised nor exposed to COM.
        /// </summary>
        internal double O_Cef_asc { get; set; }


        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (ventilateur + éclairage ;RT2012)
        /// </summary>
        internal double O_Cef_park { get { return this.O_Cef_park_vent + this.O_Cef_park_ecl; } }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (ventilateur)
        /// </summary>
        internal double O_Cef_park_vent { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (eclairage)
        /// </summary>
        internal double O_Cef_park_ecl { get; set; }

        /// <summary>
        /// Consommation en énergie finale annuelle de la zone (circulateur)
        /// </summary>
        internal double O_Cef_circ_ecl_annuel { get; set; }


        /// <summary>
        /// Besoin en chaud de la zone
        /// </summary>
        public double O_B_Ch_annuel { get; set; }

        /// <summary>
        /// Besoin en froid de la zone
        /// </summary>
        public double O_B_Fr_annuel { get; set; }


        /// <summary>
        /// Besoin en Eau Chaude Sanitaire de la zone
        /// </summary>
        public double O_B_Ecs_annuel { get; set; }




        /// <summary>
        /// Besoin en éclairage de la zone
        /// </summary>
        public double O_B_Ecl_annuel { get; set; }

        /// <summary>
        /// Apports solaires de la zone
        /// </summary>
        public double O_E_Sol_zone { get; set; }

        public double O_E_ef_aux_zone { get; set; }

        /// <summary>
        /// Sorties mensuelles
        /// </summary>

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ch_mois
        {
            get { return this.m_O_Cep_ch_mois; }
            set { this.m_O_Cep_ch_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_fr_mois
        {
            get { return this.m_O_Cep_fr_mois; }
            set { this.m_O_Cep_fr_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ecs_mois
        {
            get { return this.m_O_Cep_ecs_mois; }
            set { this.m_O_Cep_ecs_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_ecl_mois
        {
            get { return this.m_O_Cep_ecl_mois; }
            set { this.m_O_Cep_ecl_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_aux_ventilateur_mois
        {
            get { return this.m_O_Cep_aux_ventilateur_mois; }
            set { this.m_O_Cep_aux_ventilateur_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_Cep_aux_distribution_mois
        {
            get { return this.m_O_Cep_aux_distribution_mois; }
            set { this.m_O_Cep_aux_distribution_mois = value; }
        }




        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois
        {
            get { return this.m_O_B_Ecs_mois; }
            set { this.m_O_B_Ecs_mois = value; }
        }

        /// <summary>
        /// Auto-property with no backing field, unlike the other monthly series. It is still set in
        /// the constructor.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get;
            set;
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
        {
            get;
            set;
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            get;
            set;
        }







        /// <summary>
        /// Energie finale produite par les panneaux PV
        /// </summary>
        public double O_E_ef_PV { get; set; }

        /// <summary>
        /// Energie primaire produite par les panneaux PV
        /// </summary>
        public double O_E_ep_PV { get; set; }

        /// <summary>
        /// Liste des RT_Data_Sortie_Groupe_C
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Groupe_C", Type = typeof(RT_Data_Sortie_Groupe_C))]
        [XmlArray("Sortie_Groupe_C_Collection")]
        public List<RT_Data_Sortie_Groupe_C> Data_Sortie_Groupe_C_Collection
        {
            get { return this.m_Data_Sortie_Groupe_C_Collection; }
            set { this.m_Data_Sortie_Groupe_C_Collection = value; }
        }

        /// <summary>
        /// Liste des RT_Data_Sortie_Ventilation_Mecanique
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Ventilation_Mecanique", Type = typeof(RT_Data_Sortie_Ventilation_Mecanique))]
        [XmlArray("Sortie_Ventilation_Mecanique_Collection")]
        public List<RT_Data_Sortie_Ventilation_Mecanique> Data_Sortie_Ventilation_Mecanique_Collection
        {
            get { return this.m_Data_Sortie_Ventilation_Mecanique_Collection; }
            set { this.m_Data_Sortie_Ventilation_Mecanique_Collection = value; }
        }

        #endregion


        /// <summary>
        /// Typologie choisie (HALL, CELL, COULOIR)
        /// </summary>
        internal RT2012.Typologie.Typologie_Base Typologie {get; set;}



    }
}
