/*
 * Enumerates nested sets of temperatures. Each member's value equals how many temperatures its
 * RentaRo_Enum label lists, and XmlEnum writes that value as a digit string.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Sol_Eau_Ch
    {
        /// <summary>
        /// Value 0 has no RentaRo_Enum label and is also default(E_Temperatures_Aval_Sol_Eau_Ch).
        /// </summary>
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1")] [RentaRo_Enum("32.5°C")] TrenteDeux_Point_Cinq_celsius = 1,
        [XmlEnum("2")] [RentaRo_Enum("32.5°C et 42.5°C")] TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius = 2,
        /// <summary>
        /// The sets nest: value 3 adds 51°C to the two temperatures of value 2.
        /// </summary>
        [XmlEnum("3")] [RentaRo_Enum("32.5°C, 42.5°C, 51°C")] TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 3,
        [XmlEnum("4")] [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")] VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 4,
        [XmlEnum("5")] [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")] VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius = 5,
    }
}
