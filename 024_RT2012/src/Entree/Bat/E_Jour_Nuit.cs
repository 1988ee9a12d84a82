/*
 * Two-way day/night flag where Nuit, not Jour, takes value 0 and XML code 0.
 */
using System.Xml.Serialization;

using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Jour_Nuit
    {
        [XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("nuit")]
        Nuit, // 0
        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("jour")]
        Jour, //1
    }
}
