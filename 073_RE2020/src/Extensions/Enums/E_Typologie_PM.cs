/*
 * Lists six shading device kinds from 0 to 5, each stored as its number text via XmlEnum.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Typologie_PM
    {
        /// <summary>
        /// As value 0, this is what an unset field holds, which agrees with its label naming it the
        /// default value.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Volets ajourés et valeur par défaut")]
        Volets_Ajoures = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Volets Roulants")]
        Volets_Roulants = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Lames Verticales")]
        Lames_Verticales = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Volets Persiennes")]
        Volets_Persiennes = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Brises soleil Horizontaux")]
        Brises_Soleil_Horizontaux = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("PM perméable")]
        PM_Permeable = 5,
    }
}
