/*
 * Enumerates cumulative temperature sets from 0 for none up to five values, with the same labels
 * as E_Temperatures_Aval_Eau_Glycolee_Eau. XmlEnum makes the XML text equal the numeric value.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Sol_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        TrenteDeux_Point_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C et 42.5°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 3,
        /// <summary>
        /// Puts the new 23.5°C before the earlier three temperatures instead of after them.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 4,
        /// <summary>
        /// The top value appends 60°C, so its label holds five temperatures.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius = 5,
    }
}
