/*
 * Lists selectable temperature sets, each label appending one value in the order 45, 35, 25, 55,
 * 15, 65 and 5°C, so labels are not sorted and the last one holds seven temperatures.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs
    {
        /// <summary>
        /// XmlEnum fixes the XML text per member, so renaming a member keeps the stored digit,
        /// while reordering members changes their integer value but not that digit.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [RentaRo_Enum("45°C")]
        [XmlEnum("1")]
        Quarante_Cinq_celsius,
        [RentaRo_Enum("45°C, 35°C")]
        [XmlEnum("2")]
        Quarante_Cinq_et_Trente_Cinq_celsius,
        [RentaRo_Enum("45°C, 35°C, 25°C")]
        [XmlEnum("3")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius,
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        [XmlEnum("4")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius,
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        [XmlEnum("5")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius,
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        [XmlEnum("6")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius,
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        [XmlEnum("7")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_et_Cinq_celsius
    }
}
