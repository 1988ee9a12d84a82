/*
 * Holds Sans_objet, Chauffage at 1 and ECS at 3. Value 2 is skipped so the numbers stay aligned
 * with E_Id_FouGen.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode10 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
        [XmlEnum("3"), RentaRo_Enum("ECS")] ECS = 3,
    }
}
