/*
 * Offers only none (0) or a single 35°C set (1). XmlEnum writes each member as its number text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Sol_Sol_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("35°C")]
        Trente_Cinq_celsius = 1,
    }
}
