/*
 * Has the same members and codes 0 to 2 as E_Gest_2nd_Ch, but not its code 3. Sans_objet, the zero
 * default, has no label.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Gest_2nd_Fr {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Température de départ constante")] Temperature_Depart_Constante = 1,
        [XmlEnum("2"), RentaRo_Enum("Température de retour constante")] Temperature_Retour_Constante = 2
    }
}
