/*
 * Declares the enumerations that describe generators and emitters: thermodynamic and hybrid
 * categories, cogeneration backup, fuels, airtightness, spatial-variation classes, installation
 * category, reversible generator kinds, regulator/emitter behaviour, and gas storage heaters.
 * Nearly every member carries an XmlEnum text equal to its numeric code, so serialized files store
 * numbers rather than names. Members that users pick from usually also carry a RentaRo_Enum label.
 * "Not applicable" entries (SansObjet/Sans_objet) are left unlabeled.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.Core.Exceptions;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Catégorie Thermodynamique Elec
    //-------------------------------------------------------------------------//
    [DataContract]
    public enum E_Categorie_Generateur_Thermodynamique_Elec
	{
        /// <summary>
        /// None of these members has a RentaRo_Enum label; only the XML codes 0 to 3 are defined.
        /// ECS_seule (3) has no counterpart in the hybrid enum below.
        /// </summary>
        [XmlEnum("0")]
        SansObjet = 0,
        [XmlEnum("1")]
        NonReversible = 1,
        [XmlEnum("2")]
        Reversible = 2,
        [XmlEnum("3")]
        ECS_seule = 3
	}

    //-------------------------------------------------------------------------//
    ////// Catégorie Thermodynamique Elec Hybride
    //-------------------------------------------------------------------------//
    [DataContract]
    public enum E_Categorie_Generateur_Thermodynamique_Elec_Hybride
    {
        /// <summary>
        /// This enum has the same codes as E_Categorie_Generateur_Thermodynamique_Elec, but stops
        /// at Reversible (2).
        /// </summary>
        [XmlEnum("0")]
        SansObjet = 0,
        [XmlEnum("1")]
        NonReversible = 1,
        [XmlEnum("2")]
        Reversible = 2
    }
    //-------------------------------------------------------------------------//
    ////// Cogenération Appoint séparé intégré
    //-------------------------------------------------------------------------//
    [DataContract]
    public enum E_Cogeneration_Appoint_Separe_Integre
    {
        /// <summary>
        /// Unlike most enums here, 0 is a real choice (backup integrated) rather than "not
        /// applicable".
        /// </summary>
        [XmlEnum("0")]
        Appoint_integre = 0,
        [XmlEnum("1")]
        Appoint_separe = 1
    }

    //-------------------------------------------------------------------------//
    ////// Combustible
    //-------------------------------------------------------------------------//
    [DataContract]
    public enum E_Combustible
    {
        /// <summary>
        /// The fuel codes run 0 to 5, with gases first and wood last. E_Combustible_Gaz reuses
        /// codes 0 and 1 with the same labels.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Gaz naturel")]
        GazNaturel = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("GPL (butane et propane)")]
        GPL =1,
        [XmlEnum("2")]
        [RentaRo_Enum("Fioul domestique")]
        FioulDomestique = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Bois granulés")]
        BoisGranules = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Bois bûches")]
        BoisBuches = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Bois plaquettes")]
        BoisPlaquettes =5
    }

    /// <summary>
    /// Classes A to C take codes 0 to 2, and Defaut (3) is the default choice rather than a class.
    /// </summary>
    public enum E_Classe_Etancheite
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Classe A")]
        Classe_A = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Classe B")]
        Classe_B = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Classe C")]
        Classe_C = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Défaut")]
        Defaut = 3
    }

    //-------------------------------------------------------------------------//
    ////// Classe de stratification spatial
    //-------------------------------------------------------------------------//
    public enum E_Classe_Spatiale_Ch
    {
        /// <summary>
        /// Code 0 means the user enters a custom value, and classes A to C use codes 1 to 5.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur personalisée")]
        Valeur_a_Saisir = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Classe A")]
        Classe_A = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Classe B1")]
        Classe_B1 = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Classe B2")]
        Classe_B2 = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Classe B3")]
        Classe_B3 = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Classe C")]
        Classe_C = 5,
        /// <summary>
        /// The member that follows takes the implicit value 7. Having no XmlEnum or label, it is
        /// written by XmlSerializer under its member name.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Valeur par défaut de la variation spatiale pour les poeles et les inserts")]
        Valeur_Par_defaut_Poele_Ou_Insert = 6,

        // default value for central systems
        Valeur_Par_defaut_Classe_Centrale
    }
    
    public enum E_Classe_Spatiale_Fr
    {
        /// <summary>
        /// This is the cooling counterpart of E_Classe_Spatiale_Ch. It has a single class B instead
        /// of B1 to B3, so the class codes stop at 3.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur personalisée")]
        Valeur_a_Saisir = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Classe A")]
        Classe_A = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Classe B")]
        Classe_B = 2,
        /// <summary>
        /// The member after Classe_C takes the implicit value 4. Like its heating counterpart, it
        /// has no XmlEnum or label.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Classe C")]
        Classe_C = 3,

        // default value for fan coils and cooling floors
        Valeur_Par_défaut_Classe_Ventilo_Et_Plancher_Rayo_Froid
    }

    //-------------------------------------------------------------------------//
    ////// Environnement de l'installation
    //-------------------------------------------------------------------------//

    public enum E_Categorie_CE
    {
        /// <summary>
        /// Categories 1 to 3 map directly onto codes 1 to 3, with 0 meaning "not applicable".
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Catégorie 1")]
        Categorie_1 = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Catégorie 2")]
        Categorie_2 = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Catégorie 3")]
        Categorie_3 = 3,
    }

    //-------------------------------------------------------------------------//
    ////// Catégorie Générateur Thermodynamique Electrique
    //-------------------------------------------------------------------------//
    public enum E_Cat_Gen_Thermo_Elec_Rev
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// The codes are sparse (503, 507, 508, 509). Each XmlEnum text equals the numeric value,
        /// so these numbers, and not 1 to 4, appear in files.
        /// </summary>
        [XmlEnum("503")]
        [RentaRo_Enum("Générateur réversible standard")]
        Pac_Ou_Climatisteur_Reversible = 503,
        [XmlEnum("507")]
        [RentaRo_Enum("Générateur thermodynamique sur boucle d'eau")]
        Pac_Sour_Boucle_Eau = 507,
        [XmlEnum("508")]
        [RentaRo_Enum("Thermofrigopompe")]
        Thermofrigopompe = 508,
        [XmlEnum("509")]
        [RentaRo_Enum("DRV")]
        DRV = 509
    }

    //-------------------------------------------------------------------------//
    ////// Caractère Restributif Du Couple Régulateur Emetteur
    //-------------------------------------------------------------------------//
    public enum E_Couple_Regulateur_Emetteur
    {
        /// <summary>
        /// 0 means the emitter cannot be fully shut off and 1 means it can. Only these two codes
        /// are valid.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Couple régulateur/émetteur ne permettant pas un arrét total de léémission")]
        Ne_Permet_pas_arret_total_emission = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Couple régulateur/émetteur  permettant un arrét total de léémission")]
        Permet_arret_total_emission = 1
    }

    //-------------------------------------------------------------------------//
    ////// Accumulateur Gaz
    //-------------------------------------------------------------------------//
    public enum E_Accumulateur_Gaz
    {
        /// <summary>
        /// 0 means "not applicable". Code 1 is the fast-heating storage heater of more than 200 l,
        /// and every other gas storage heater is 2.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Accumulateurs gaz appareils de plus de 200 l avec temps demontée en température inférieure à 45 mn")]
        Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn  =1,
        [XmlEnum("2")]
        [RentaRo_Enum("Autres accumulateurs gaz")]
        Autres_accumulateurs_gaz=2
    }
}
