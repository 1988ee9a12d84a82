/*
 * Two-way speed choice: constant at 0, which is the default, or variable at 1.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Gest_Circ_ECS {
        [XmlEnum("0"), RentaRo_Enum("Vitesse constante")] Vitesse_Constante = 0,
        [XmlEnum("1"), RentaRo_Enum("Vitesse variable ")] Vitesse_Variable = 1
    }
}
