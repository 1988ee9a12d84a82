/*
 * Picks default surface ratios, coded 0, or custom ratios, coded 1; the zero value, and so a field
 * never set, means default.
 */
using System.Xml.Serialization;

using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Is_Rat_l
    {
        [XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Ratios de surfaces par défaut")]
        Defaut, // 0
        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Ratios de surfaces personalisées")]
        Personnalisees, // 1
    }
}
