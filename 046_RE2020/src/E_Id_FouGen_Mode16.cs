/*
 * Holds Sans_objet plus four choices that include Chauffage, coded 1, 2, 4 and 6. Values 1 and 4
 * match E_Id_FouGen, while Chauffage_et_Refroidissement is 2, as in E_Id_FouGen_Mode13, rather
 * than 5.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode16 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
        [XmlEnum("2"), RentaRo_Enum("Chauffage_et_Refroidissement")] Chauffage_et_Refroidissement = 2,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")] Chauffage_et_ECS = 4,
        [XmlEnum("6"), RentaRo_Enum("Chauffage_et_Refroidissement_et_ECS")] Chauffage_et_Refroidissement_et_ECS = 6,
    }
}
