/*
 * Lists cumulative temperature sets from 0 for none up to seven values, matching the labels of
 * E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs. XmlEnum stores each member as the text of its number.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Sol_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 3,
        /// <summary>
        /// Appends 55°C after 25°C, so the labels follow the order in which temperatures were added
        /// rather than ascending order.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 6,
        /// <summary>
        /// The last value, 7, ends its label with 5°C and lists seven temperatures.
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }
}
