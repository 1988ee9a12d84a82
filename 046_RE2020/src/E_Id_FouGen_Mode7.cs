/*
 * Single functions only: Sans_objet at 0 and Chauffage, Refroidissement and ECS at 1 to 3,
 * matching E_Id_FouGen's numbers. There are no combined choices.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode7 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
        [XmlEnum("2"), RentaRo_Enum("Refroidissement")] Refroidissement = 2,
        [XmlEnum("3"), RentaRo_Enum("ECS")] ECS = 3,
    }
}
