/*
 * Enumerates growing sets of temperatures. Each member's value equals how many temperatures its
 * RentaRo_Enum label lists, from one at value 1 to seven at value 7.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Sol_Eau_Ecs
    {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1")] [RentaRo_Enum("45°C")] Quarante_Cinq_celsius = 1,
        [XmlEnum("2")] [RentaRo_Enum("45°C, 35°C")] Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        [XmlEnum("3")] [RentaRo_Enum("45°C, 35°C, 25°C")] Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 3,
        /// <summary>
        /// Labels append each new temperature at the end rather than in sorted order, so value 4
        /// adds 55°C after 25°C. Member names list the temperatures in a different order.
        /// </summary>
        [XmlEnum("4")] [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")] Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 4,
        [XmlEnum("5")] [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")] Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 5,
        [XmlEnum("6")] [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")] Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 6,
        [XmlEnum("7")] [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")] Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }
}
