using RentaRo;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Indique si une protection mobile intérieure est présente ou non.
    /// </summary>
    [DataContract]
    public enum RT_Choix_PM_GPM
    {
        /// <summary>
        /// Pas de protection mobile
        /// (0)
        /// </summary>
        [RentaRo_EnumAttribute("Pas de protection mobile")]
        [XmlEnum("0")]
        Pas_de_protection_mobile = 0,
        /// <summary>
        /// Autre cas avec gestion Automatique
        ///(1)
        /// </summary>
        [RentaRo_EnumAttribute("Autre cas avec gestion Automatique")]
        [XmlEnum("1")]
        Autre_cas_avec_gestion_Automatique = 1,
        /// <summary>
        /// Autre cas avec gestion Manuelle Non Motorisée
        /// (2)
        /// </summary>
        [RentaRo_EnumAttribute("Autre cas avec gestion Manuelle Non Motorisée")]
        [XmlEnum("2")]
        Autre_cas_avec_gestion_Manuelle_Non_Motorisee = 2,

        /// <summary>
        /// Autre cas avec gestion Manuelle Motorisée
        /// (3)
        /// </summary>
        [RentaRo_EnumAttribute("Autre cas avec gestion Manuelle Motorisée")]
        [XmlEnum("3")]
        Autre_cas_avec_gestion_Manuelle_Motorisee = 3,

        /// <summary>
        /// Store enroulable avec gestion Automatique
        /// (4)
        /// </summary>
        [RentaRo_EnumAttribute("Store enroulable avec gestion Automatique")]
        [XmlEnum("4")]
        Store_enroulable_avec_gestion_Automatique = 4,

        /// <summary>
        /// Store enroulable avec gestion Manuelle Non Motorisée
        /// (5)
        /// </summary>
        [RentaRo_EnumAttribute("Store enroulable avec gestion Manuelle Non Motorisée")]
        [XmlEnum("5")]
        Store_enroulable_avec_gestion_Manuelle_Non_Motorisee = 5,

        /// <summary>
        /// Store enroulable avec gestion Manuelle Motorisée
        /// (6)
        /// </summary>
        [RentaRo_EnumAttribute("Store enroulable avec gestion Manuelle Motorisée")]
        [XmlEnum("6")]
        Store_enroulable_avec_gestion_Manuelle_Motorisee = 6,

        /// <summary>
        /// Vénitien avec gestion Sun Tracking
        /// (7)
        /// </summary>
        [RentaRo_EnumAttribute("Vénitien avec gestion Sun Tracking")]
        [XmlEnum("7")]
        Venitien_avec_gestion_Sun_Tracking = 7,

        /// <summary>
        /// Vénitien avec gestion Manuelle Lame Fixe
        /// (8)
        /// </summary>
        [RentaRo_EnumAttribute("Vénitien avec gestion Manuelle Lame Fixe")]
        [XmlEnum("8")]
        Venitien_avec_gestion_Manuelle_Lame_Fixe = 8,

        /// <summary>
        /// Vénitien avec gestion Automatique 45 Fixe
        /// (9)
        /// </summary>
        [RentaRo_EnumAttribute("Vénitien avec gestion Automatique 45 Fixe")]
        [XmlEnum("9")]
        Venitien_avec_gestion_Automatique_45_Fixe = 9,
    }
}
