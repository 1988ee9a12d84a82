/*
 * A subset of E_Id_FouGen values 1, 3 and 4, plus Sans_objet at 0, which E_Id_FouGen lacks. Value
 * 2 is absent, so shared members keep E_Id_FouGen's numbers.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mod11 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
        [XmlEnum("3"), RentaRo_Enum("ECS")] ECS = 3,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")] Chauffage_et_ECS = 4,
    }
}
