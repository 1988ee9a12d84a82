/*
 * Ambiance category enum whose implicit values 0 to 3 match its XmlEnum codes, with RentaRo
 * display labels.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Enumération de la categorie d'ambiance
    /// </summary>
    public enum E_Cat_Amb
    {
        /// <summary>
        /// Value 0 means no category, so an unset field defaults to it.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de catégorie d'ambiance")]
        Absence_Categorie_Ambiance,
        /// Categorie 1
        [XmlEnum("1")]
        [RentaRo_Enum("Catégorie 1")]
        Categorie_1,

        [XmlEnum("2")]
        [RentaRo_Enum("Catégorie 2")]
        Categorie_2,

        [XmlEnum("3")]
        [RentaRo_Enum("Catégorie 3")]
        Categorie_3,
    }
}
