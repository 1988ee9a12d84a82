/*
 * Two members: Sans_objet at 0 and ECS at 3. The swapped attribute order on ECS has no effect.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {


    /// <summary>
    /// <inheritdoc cref="RE2020.E_Id_FouGen" path="/info/example"/>
    /// </summary>
    public enum E_Id_FouGen_Mode5 {
        [XmlEnum("0")] Sans_objet = 0,
        [RentaRo_Enum("ECS"), XmlEnum("3")] ECS = 3,
    }
}
