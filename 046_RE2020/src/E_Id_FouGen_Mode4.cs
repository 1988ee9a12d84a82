/*
 * Two members: Sans_objet at 0 and Chauffage at 1, coded "0" and "1", with one RentaRo_Enum label.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode4 {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")] Chauffage = 1,
    }
}
