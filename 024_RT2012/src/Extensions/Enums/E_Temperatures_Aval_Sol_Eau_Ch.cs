/*
 * Lists selectable temperature sets, each member adding one value in the order 32.5, 42.5, 51,
 * 23.5 and 60°C, with labels kept ascending; labels and digits match
 * E_Temperatures_Aval_Eau_De_Nappe_Eau.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Sol_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("32.5°C")]
        [XmlEnum("1")]
        TrenteDeux_Point_Cinq_celsius,
        /// <summary>
        /// This label alone joins its two values with "et"; the others use commas.
        /// </summary>
        [RentaRo_Enum("32.5°C et 42.5°C")]
        [XmlEnum("2")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius,
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        [XmlEnum("3")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        [XmlEnum("4")]
        VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        [XmlEnum("5")]
        VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius
    }
}
