/*
 * System function choice: ECS alone ("0") or Chauffage_et_ECS ("1"), each with a matching label.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Fonct_Systeme_Jalvavik {
        [XmlEnum("0"), RentaRo_Enum("ECS")] ECS = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage et ECS")] Chauffage_et_ECS = 1,
    }
}
