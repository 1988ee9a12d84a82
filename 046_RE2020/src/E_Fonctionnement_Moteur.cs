/*
 * Motor mode: on-off cycling is 0, which is the default, and variable speed is 1.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Fonctionnement_Moteur {
        [XmlEnum("0"), RentaRo_Enum("Cycles marche-arrêt (par défaut)")] Marche_arret = 0,
        [XmlEnum("1"), RentaRo_Enum("Vitesse variable")] Vitesse_variable = 1
    }
}
