/*
 * Declares the wood-boiler input enumerations: boiler type, boiler class, loading mode, a
 * high-ceiling definition, and whether a flow value is the default or entered. Every public enum
 * here writes its numeric code as its XmlEnum text. A Sans_objet member at 0 marks "not
 * applicable" and carries no label, so only real choices get a RentaRo_Enum text.
 */
using System.Xml.Serialization;
using RE2020.Core.Exceptions;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Famille chaudière bois
    //-------------------------------------------------------------------------//

    public enum E_Chaudiere_Bois
    {
        /// <summary>
        /// 0 means not applicable and, unlike the other members, carries no RentaRo_Enum
        /// label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Tirage naturel alimentation manuelle")]  //EN 303-5 classe 3
        Tirage_naturel_alimentation_manuelle = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Air pulsé alimentation manuelle")]     //EN 303-5 classe 5
        Air_pulse_alimentation_manuelle = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Tirage naturel alimentation automatique")]    // EN 303-5 classe 3
        Tirage_naturel_alimentation_automatique = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Air pulsé alimentation automatique")]   // EN 303-5 classe 5
        Air_pulse_alimentation_automatique = 4,
    }

    /// <summary>
    /// Classes 1 to 5 map one-to-one onto codes 1 to 5, so the code is the class number; 0 is
    /// reserved for "not applicable".
    /// </summary>
    public enum E_Classe_Chaudiere_Bois
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Classe 1")]
        Classe_1 = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Classe 2")]
        Classe_2 = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Classe 3")]
        Classe_3 = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Classe 4")]
        Classe_4 = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Classe 5")]
        Classe_5 = 5,
    }

    /// <summary>
    /// The codes here start at 0, so 0 is a real choice (openings more than 4 m apart) and not "not
    /// applicable"; every other case is 1.
    /// </summary>
    public enum E_Def_Httf
    {
       [XmlEnum("0")]
       [RentaRo_Enum("Locaux dont la différence entre les points bas et haut des ouverture est supérieure à 4m")]
       Locaux_dont_la_difference_entre_les_points_bas_et_haut_des_ouverture_est_superieure_a_4m = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Autre cas")]
       Autre_cas = 1
    }

    /// <summary>
    /// This internal enum has no XML or label attributes and is never serialized by name. Its 0/1
    /// split (default versus entered value) matches the codes of E_Definition_Qv_et_base.
    /// </summary>
    internal enum E_Def_Fonctionnement
    {
        Fonctionnement_par_default =0,
        Valeur_saisie =1 
    }




    /// <summary>
    /// This is a third wood-boiler classification with codes 1 to 3 and 0 as "not applicable". It
    /// is declared separately from E_Chaudiere_Bois and its codes do not line up with that enum's.
    /// </summary>
    public enum E_Chargement_Chaudiere_Bois
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Chaudière atmosphérique à biomasse à chargement manuel")]
        Chaudiere_atmospherique_a_biomasse_a_chargement_manuel = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Chaudière à biomasse assistée par ventilateur à chargement manuel")]
        Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Chaudière à biomasse à chargement automatique")]
        Chaudiere_a_biomasse_a_chargement_automatique = 3
    }


    /// <summary>
    /// 0 selects the default value and 1 a value entered by the user. The XML text is that same
    /// digit.
    /// </summary>
    public enum E_Definition_Qv_et_base
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Par_Defaut = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur saisie")]
        Valeur_Saisie = 1
    }
}
