/*
 * Enumerates ten choices numbered 0 to 9. The XmlEnum name of each equals its numeric value, and
 * each carries a RentaRo_Enum label.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum RT_Choix_PM_GPM
    {
        [XmlEnum(Name = "0"), RentaRo_Enum("Pas de protection mobile")]
        Pas_de_protection_mobile = 0,

        /// <summary>
        /// XML stores the digit rather than the member name, so renumbering an existing member
        /// changes which member previously written XML text maps to.
        /// </summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("Autre cas avec gestion Automatique")]
        Autre_cas_avec_gestion_Automatique = 1,

        [XmlEnum(Name = "2"), RentaRo_Enum("Autre cas avec gestion Manuelle Non Motorisée")]
        Autre_cas_avec_gestion_Manuelle_Non_Motorisee = 2,

        [XmlEnum(Name = "3"), RentaRo_Enum("Autre cas avec gestion Manuelle Motorisée")]
        Autre_cas_avec_gestion_Manuelle_Motorisee = 3,

        /// <summary>
        /// Members 4 to 6 repeat the three management labels of members 1 to 3 under the Store
        /// enroulable prefix.
        /// </summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("Store enroulable avec gestion Automatique")]
        Store_enroulable_avec_gestion_Automatique = 4,

        [XmlEnum(Name = "5"), RentaRo_Enum("Store enroulable avec gestion Manuelle Non Motorisée")]
        Store_enroulable_avec_gestion_Manuelle_Non_Motorisee = 5,

        [XmlEnum(Name = "6"), RentaRo_Enum("Store enroulable avec gestion Manuelle Motorisée")]
        Store_enroulable_avec_gestion_Manuelle_Motorisee = 6,

        /// <summary>
        /// Members 7 to 9 share the Vénitien prefix, but their labels do not follow the three-mode
        /// pattern of members 1 to 6.
        /// </summary>
        [XmlEnum(Name = "7"), RentaRo_Enum("Vénitien avec gestion Sun Tracking")]
        Venitien_avec_gestion_Sun_Tracking = 7,

        [XmlEnum(Name = "8"), RentaRo_Enum("Vénitien avec gestion Manuelle Lame Fixe")]
        Venitien_avec_gestion_Manuelle_Lame_Fixe = 8,

        [XmlEnum(Name = "9"), RentaRo_Enum("Vénitien avec gestion Automatique 45 Fixe")]
        Venitien_avec_gestion_Automatique_45_Fixe = 9,
    }
}
