/*
 * Smoke exhaust options coded "0" to "2". Tout_type is the zero default, and later members count
 * up implicitly.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Evac_Fumee {
        [XmlEnum("0"), RentaRo_Enum("Avec ventilateur côté combustion (tout type)")] Tout_type = 0,
        [XmlEnum("1"), RentaRo_Enum("Par micro ventouse")] Micro_ventouse,
        [XmlEnum("2"), RentaRo_Enum("Par une cheminée")] Cheminee,
    }
}
