/*
 * Three control modes for a brasseur: manual, automatic with thermostats, and fully automatic,
 * coded 0 to 2 in member order, with manual as the zero value.
 */
using System.Xml.Serialization;
using RentaRo;
using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Mode_gestion_brasseur
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Gestion manuelle")]
        Gestion_manuelle, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Gestion automatique avec thermostats")]
        Gestion_automatique_thermostats, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Gestion toute automatique")]
        Gestion_toute_automatique, // 2
    }
}
