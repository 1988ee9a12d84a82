/*
 * Five temperature sets plus Sans_objet, written as the XmlEnum digits "0" to "5". The sets hold
 * the same temperatures as the other Eau_Ch enums, but 23.5°C is listed after 51°C rather than
 * first.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_De_Boucle_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")] TrenteDeux_Point_Cinq_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C et 42.5°C")] TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")] TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,
        /// <summary>
        /// Reading "4" gives the four temperatures 32.5, 42.5, 51 and 23.5 °C.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51, 23.5°C")] TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_VingtTrois_Point_Cinq_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C, 23.5, 60°C")] TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinq_Cinquante_Un_VingtTrois_Point_Cinq_Soixante_celsius
    }
};
