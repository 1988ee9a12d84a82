/*
 * Lists the PM kinds with XML codes 0 to 5 in declaration order.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Type de PM
    /// </summary>
    public enum E_Typologie_PM
        {
        /// <summary>
        /// Code 0 covers both open-work shutters and the default case, as its label says, so it is
        /// also what an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Volets ajourés et valeur par défaut")]
        Volets_Ajoures,

        [XmlEnum("1")]
        [RentaRo_Enum("Volets Roulants")]
        Volets_Roulants,

        [XmlEnum("2")]
        [RentaRo_Enum("Lames Verticales")]
        Lames_Verticales,

        [XmlEnum("3")]
        [RentaRo_Enum("Volets Persiennes")]
        Volets_Persiennes,

        [XmlEnum("4")]
        [RentaRo_Enum("Brises soleil Horizontaux")]
        Brises_Soleil_Horizontaux,

        [XmlEnum("5")]
        [RentaRo_Enum("PM perméable")]
        PM_Permeable
        }
    }
