/*
 * Names seven growing sets of temperatures plus Sans_objet. XmlSerializer writes and reads each
 * member as its XmlEnum digit, and that digit equals the number of temperatures in the member's
 * RentaRo_Enum string, so reading "4" gives the set 45, 35, 25 and 55 °C.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Eau_Ecs
    {
        /// <summary>
        /// Sans_objet is the zero value, so a field never assigned holds it and is written as "0".
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")] Quarante_Cinq_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 35°C")] Quarante_Cinq_et_Trente_Cinq_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 35°C, 25°C")] Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")] Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")] Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,
        [XmlEnum("6")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")] Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,
        [XmlEnum("7")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")] Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius
    }
};
