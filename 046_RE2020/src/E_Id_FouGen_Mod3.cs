/*
 * Values 0 to 4 with Sans_objet at 0. Members 1 to 4 share E_Id_FouGen's numbers, but none carries
 * a RentaRo_Enum label.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mod3 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1")] Chauffage = 1,
        [XmlEnum("2")] Refroidissement = 2,
        [XmlEnum("3")] ECS = 3,
        [XmlEnum("4")] Chauffage_et_ECS = 4,
    }
}
