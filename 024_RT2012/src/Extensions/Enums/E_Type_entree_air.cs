using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Code 0 covers both fixed and humidity-controlled inlets under a single label.
    /// </summary>
    public enum E_Type_entree_air
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Entrée air fixe ou hygro")]
        Entree_air_fixe,
        [XmlEnum("1")]
        [RentaRo_Enum("Entrée air autoréglable")]
        Entree_air_Autoreglable
    }
}
