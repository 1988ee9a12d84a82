/*
 * Holds Sans_objet plus Chauffage_et_ECS at 4, as in E_Id_FouGen, and Refroidissement_et_ECS at 7,
 * a value E_Id_FouGen lacks.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode14 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")] Chauffage_et_ECS = 4,
        [XmlEnum("7"), RentaRo_Enum("Refroidissement_et_ECS")] Refroidissement_et_ECS = 7,
    }
}
