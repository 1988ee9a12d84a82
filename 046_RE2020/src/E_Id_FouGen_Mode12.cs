/*
 * Function choices coded "0" to "6" with 2 skipped, where each XML code equals its value. Value 6
 * is a three-function combination that E_Id_FouGen lacks.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode12 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
        /// <summary>
        /// Value 3 is Refroidissement_et_ECS here, whereas E_Id_FouGen uses 3 for ECS and
        /// E_Id_FouGen_Mode14 puts this name at 7.
        /// </summary>
        [XmlEnum("3"), RentaRo_Enum("Refroidissement_et_ECS")] Refroidissement_et_ECS = 3,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")] Chauffage_et_ECS = 4,
        [XmlEnum("5"), RentaRo_Enum("Chauffage_et_Refroidissement")] Chauffage_et_Refroidissement = 5,
        [XmlEnum("6"), RentaRo_Enum("Chauffage_Refroidissement_ECS")] Chauffage_et_Refroidissement_et_ECS = 6,
    }
}
