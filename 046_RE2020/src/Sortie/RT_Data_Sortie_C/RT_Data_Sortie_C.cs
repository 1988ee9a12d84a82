namespace RE2020.Sortie.RT_Data_Sortie_C
{
    using COMETH.Moteur;
    using RE2020.Entree.Eex;
    using RE2020.Extensions;
    using RE2020.Sortie.RT_Data_Sortie_E;
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Xml.Serialization;


    #region "Sortie GROUPE C"

    /// <summary>
    /// AutoDual exposes a COM dual interface generated from this class's public members, including
    /// the public fields. Adding, removing or reordering public members changes that interface for
    /// COM clients already built against it.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Groupe_C")]
    public class RT_Data_Sortie_Groupe_C : RT_Data_Sortie_Base
    {
        #region Groupe C

        /// <summary>
        /// These are internal, so XmlSerializer skips them and the COM interface does not show
        /// them. They sit next to the public O_BilanBEPOS_max_1..4 values but are never written to
        /// the XML output.
        /// </summary>
        internal double m_BilanBEPOS_max_1_intermediaire;
        internal double m_BilanBEPOS_max_2_intermediaire;
        internal double m_BilanBEPOS_max_3_intermediaire;
        internal double m_BilanBEPOS_max_4_intermediaire;

        /// <summary>
        /// Type du groupe
        /// </summary>
        [XmlIgnore]
        public E_Type_Groupe O_Type_Groupe { get; set; }

        /// <summary>
        /// Surface de Référence utilisée pour le groupe (en m²)
        /// </summary>
        public double O_SREF { get;  set; }

        /// <summary>
        /// Surface habitable utilisée pour le groupe (en m²)
        /// </summary>
        public double O_SHAB { get; set; }

        /// <summary>
        /// Surface d'usage utilisée pour le groupe (en m²)
        /// </summary>
        public double O_SU { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le groupe 
        /// </summary>
        public double O_Cef_annuel { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie primaire pour le groupe 
        /// </summary>
        public double O_Cep_annuel { get; set; }

        /// <summary>
        /// Public properties without XmlIgnore are serialized under their own names. Renaming one
        /// changes the XML element and breaks readers of earlier output.
        /// </summary>
        public double O_Cep_Max { get; set; }

        public double O_Cep_nr_Max { get; set; }

        public double O_Mcgeo { get; set; }

        public double O_Mccombles { get; set; }

        public double O_Mcsurf_moy { get; set; }

        public double O_Mcsurf_tot { get; set; }

        public double O_Mccat { get; set; }

        /// <summary>
        /// The four O_BilanBEPOS_max values and the internal _intermediaire fields are separate
        /// members. Setting one does not update the other.
        /// </summary>
        public double O_BilanBEPOS_max_1 { get; set; }

        public double O_BilanBEPOS_max_2 { get; set; }

        public double O_BilanBEPOS_max_3 { get; set; }

        public double O_BilanBEPOS_max_4 { get; set; }

        public double O_McbilanBEPOS_1 { get; set; }

        public double O_McbilanBEPOS_2 { get; set; }

        public double O_McbilanBEPOS_3 { get; set; }

        /// <summary>
        /// XmlSerializer also writes public fields, so this public field needs XmlIgnore to stay
        /// out of the output.
        /// </summary>
        [XmlIgnore]
        public E_Classe_Altitude Altitude;

        /// <summary>
        /// Kept out of the XML like Altitude. It is still visible to COM clients because it is a
        /// public field.
        /// </summary>
        [XmlIgnore]
        public RT_Usage Usage;

        /// <summary>
        /// Production de la reference utilisée pour le groupe 
        /// </summary>
        public double O_ProdRef { get; set; }
        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le poste chauffage par 
        /// composante de calcul, pour le groupe 
        /// </summary>
        public double O_Cef_ch_annuel { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le poste refroidissement par 
        /// composante de calcul, pour le groupe 
        /// </summary>
        public double O_Cef_fr_annuel { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le poste ecs par 
        /// composante de calcul, pour le groupe 
        /// </summary>
        public double O_Cef_ecs_annuel { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le poste éclairage par 
        /// composante de calcul, pour le groupe 
        /// </summary>
        public double O_Cef_ecl_annuel { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le poste auxvent par 
        /// composante de calcul, pour le groupe 
        /// </summary>
        public double O_Cef_aux_ventilateur_annuel { get; set; }

        /// <summary>
        /// Consommation conventionnelle annuelle en énergie finale pour le poste auxdist par 
        /// composante de calcul, pour le groupe 
        /// </summary>
        public double O_Cef_aux_distribution_annuel { get; set; }


        /// <summary>
        /// Consommation annuelle, poste chauffage, Gaz
        /// </summary>
        public double O_Cef_ch_gaz_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste Froid, Gaz
        /// </summary>
        public double O_Cef_fr_gaz_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste ECS, Gaz
        /// </summary>
        public double O_Cef_ecs_gaz_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste chauffage, fioul 
        /// </summary>
        public double O_Cef_ch_fioul_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste ECS, Fioul 
        /// </summary>
        public double O_Cef_ecs_fioul_annuel { get; set; }


        /// <summary>
        /// Consommation annuelle, poste chauffage, bois 
        /// </summary>
        public double O_Cef_ch_bois_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste ECS, Bois
        /// </summary>
        public double O_Cef_ecs_bois_annuel { get; set; }


        /// <summary>
        /// Consommation annuelle, poste chauffage, réseau de chauffage 
        /// </summary>
        public double O_Cef_ch_reseau_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste Froid, réseau de chauffage 
        /// </summary>
        public double O_Cef_fr_reseau_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste ECS, réseau de chauffage 
        /// </summary>
        public double O_Cef_ecs_reseau_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste chauffage, electricité
        /// </summary>
        public double O_Cef_ch_elec_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste Froid, electricité
        /// </summary>
        public double O_Cef_fr_elec_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste ECS, electricité
        /// </summary>
        public double O_Cef_ecs_elec_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste Eclairage, electricité
        /// </summary>
        public double O_Cef_ecl_elec_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste aux vent, electricité
        /// </summary>
        public double O_Cef_auxv_elec_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle, poste aux div, electricité
        /// </summary>
        public double O_Cef_auxs_elec_annuel { get; set; }


        /// <summary>
        /// Consommation annuelle totale en gaz
        /// </summary>
        public double O_Cef_gaz_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle totale en fioul
        /// </summary>
        public double O_Cef_fioul_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle totale en bois
        /// </summary>
        public double O_Cef_bois_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle totale en électricité 
        /// </summary>
        public double O_Cef_elec_annuel { get; set; }

        /// <summary>
        /// Consommation annuelle totale en reseau de chauffage 
        /// </summary>
        public double O_Cef_reseau_annuel { get; set; }


        /// <summary>
        /// These are yearly needs per end use. The matching monthly needs are in O_B_Ch_mois,
        /// O_B_Fr_mois, O_B_Ecs_mois and O_B_Ecl_mois.
        /// </summary>
        public double O_B_Ecs_annuel { get; set; }

        public double O_B_Ch_annuel { get; set; }

        public double O_B_Fr_annuel { get; set; }

        public double O_B_Ecl_annuel { get; set; }

        /// <summary>
        /// Consommation mensuelle, poste chauffage
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_ch_mois { get; set; }
        /// <summary>
        /// Consommation mensuelle, poste froid
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_fr_mois { get; set; }
        /// <summary>
        /// Consommation mensuelle, poste Ecs
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_ecs_mois { get; set; }
        /// <summary>
        /// Consommation mensuelle, poste eclairage
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_ecl_mois { get; set; }
        /// <summary>
        /// Consommation mensuelle, poste auxvent
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_aux_ventilateur_mois { get; set; }
        /// <summary>
        /// Consommation mensuelle, poste auxdiv
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_aux_distribution_mois { get; set; }

        /// <summary>
        /// Besoin mensuel, poste chauffage
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }
        /// <summary>
        /// Besoin mensuel, poste froid
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }
        /// <summary>
        /// Besoin mensuel, poste Ecs
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois { get; set; }
        /// <summary>
        /// Besoin mensuel, poste eclairage
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        [XmlArray]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois { get; set; }

        /// <summary>
        /// This value is used in memory only and never reaches the serialized output.
        /// </summary>
        [XmlIgnore]
        public double O_NbDegresHeures { set; get; }

        /// <summary>
        /// This is a public field, so it needs XmlIgnore to stay out of the XML like the properties
        /// above.
        /// </summary>
        [XmlIgnore]
        public double Cef_fr_elec_annuel_forfait_clim_fictive;

        /// <summary>
        /// XmlSerializer cannot handle interface-typed members or Tuple, which has no parameterless
        /// constructor. Without XmlIgnore, building a serializer for this class would fail.
        /// </summary>
        [XmlIgnore]
        public List<Tuple<IRT_Data_PostTraitement, COMETH_Objet>> Data_PostTraitement_Collection;

        #endregion

        #region Constructeur

        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public RT_Data_Sortie_Groupe_C()
        {
            // Every monthly collection starts empty rather than null, so callers can add entries
            // directly. An empty collection serializes as an empty array element, while a null one
            // would be left out of the XML.
            this.O_Cef_ch_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_fr_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_ecs_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_ecl_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_aux_ventilateur_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_aux_distribution_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ch_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Fr_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ecs_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ecl_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();

            // This list is also created up front so post-processing entries can be appended
            // without a null check. It is not part of the XML output.
            this.Data_PostTraitement_Collection = new List<Tuple<IRT_Data_PostTraitement, COMETH_Objet>>();
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~RT_Data_Sortie_Groupe_C()
        {
            // This finalizer runs on the finalizer thread once the object is unreachable. Only the
            // ten monthly collections are set to null here; Data_PostTraitement_Collection is left
            // as it is.
            this.O_Cef_ch_mois = null;
            this.O_Cef_fr_mois = null;
            this.O_Cef_ecs_mois = null;
            this.O_Cef_ecl_mois = null;
            this.O_Cef_aux_ventilateur_mois = null;
            this.O_Cef_aux_distribution_mois = null;
            this.O_B_Ch_mois = null;
            this.O_B_Fr_mois = null;
            this.O_B_Ecl_mois = null;
            this.O_B_Ecs_mois = null;
        }
        #endregion
    }
    #endregion

    /// <summary>
    /// This class is also COM-visible with an AutoDual interface, so its public members form the
    /// interface that COM clients see.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Ventilation_Mecanique")]
    public class RT_Data_Sortie_Ventilation_Mecanique : RT_Data_Sortie_Base
    {
        #region Constructeur

        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public RT_Data_Sortie_Ventilation_Mecanique()
        {
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~RT_Data_Sortie_Ventilation_Mecanique()
        {
        }
        #endregion

        #region Groupe C

        /// <summary>
        /// This is the only value this result class holds, and it is serialized under the name
        /// Taux_AN.
        /// </summary>
        public double Taux_AN { get; set; }
        #endregion
    }
}
