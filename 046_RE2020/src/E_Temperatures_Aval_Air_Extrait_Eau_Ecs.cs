/*
 * Seven growing temperature sets plus Sans_objet, read and written by XmlSerializer as the digits
 * "0" to "7". Any other text in that XML field is rejected when deserializing. The RentaRo_Enum
 * strings match those of E_Temperatures_Aval_Air_Eau_Ecs.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Eau_Ecs
    {
        /// <summary>
        /// As the zero value, Sans_objet is what default(E_Temperatures_Aval_Air_Extrait_Eau_Ecs)
        /// and an unassigned field hold.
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
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")] Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")] Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_et_Quinze_celsius,
        [XmlEnum("6")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")] Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_et_Quinze_et_Soixante_Cinq_celsius,
        [XmlEnum("7")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")] Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_et_Quinze_et_Soixante_Cinq_et_Cinq_celsius
    }
};
