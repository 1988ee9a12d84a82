/*
 * Holds Sans_objet, Chauffage at 1 and Chauffage_et_ECS at 4, keeping E_Id_FouGen's numbers.
 * Values 2 and 3 are not members.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode15 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")] Chauffage_et_ECS = 4,
    }
}
