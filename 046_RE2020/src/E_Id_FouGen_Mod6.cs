/*
 * Holds Sans_objet plus E_Id_FouGen's codes 1 and 2 only, with XML codes but no RentaRo_Enum
 * labels.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mod6 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1")] Chauffage = 1,
        [XmlEnum("2")] Refroidissement = 2,
    }
}
