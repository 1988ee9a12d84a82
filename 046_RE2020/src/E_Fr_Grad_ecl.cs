using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Fr_Grad_ecl {
        /// <summary>
        /// Only codes 1 and 2 carry a RentaRo_Enum label.
        /// </summary>
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Gestion non fractionnée")] Gestion_non_fractionnee = 1,
        [XmlEnum("2"), RentaRo_Enum("Gestion fractionnée")] Gestion_fractionnee = 2
    }
}
