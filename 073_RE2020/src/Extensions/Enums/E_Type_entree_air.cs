/*
 * Distinguishes fixed or humidity-driven air inlets (0) from self-regulating inlets (1).
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_entree_air
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Entrée air fixe ou hygro")]
        Entree_air_fixe = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Entrée air autoréglable")]
        Entree_air_Autoreglable = 1,
    }
}
