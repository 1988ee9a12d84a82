/*
 * Chooses a vent's role, either Repris (0) or Soufflage (1). XmlEnum stores the number text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Bouche
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Repris")]
        Repris = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage")]
        Soufflage = 1,
    }
}
