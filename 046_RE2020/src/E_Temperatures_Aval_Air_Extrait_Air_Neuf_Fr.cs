/*
 * Five temperature sets plus Sans_objet, stored as the XmlEnum digits "0" to "5". The digit equals
 * how many temperatures the member's RentaRo_Enum string lists.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("35°C")] Trente_Cinq_Celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("35°C, 25°C")] Trente_Cinq_Vingt_Cinq_Celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("35°C, 25°C, 15°C")] Quarante_Cinq_Trente_Cinq_Vingt_Cinq_Celsius,
        /// <summary>
        /// Set "4" inserts 45°C after 35 and 25 °C, so its string reads 35, 25, 45, 15 rather than
        /// in value order.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("35°C, 25°C, 45°C, 15°C")] Quarante_Cinq_Trente_Cinq_Vingt_Cinq_Quinze_Celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("35°C, 25°C, 45°C, 15°C, 5°C")] Quarante_Cinq_Trente_Cinq_Vingt_Cinq_Quinze_Cinq_Celsius
    }
};
