/*
 * Defines two enums whose members each carry an XmlEnum code, which sets the value written to XML,
 * and a RentaRo_Enum label.
 */
using RentaRo;
using RE2020.Extensions.Base;
using System.Xml.Serialization;

namespace RE2020.Extensions.Lormevex
{
    public enum E_Type_Fonct
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans Objet")]
        SansObjet,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage seul")]
        Chauffage_seul,
        [XmlEnum("2")]
        [RentaRo_Enum("Chauffage et refroidissement")]
        Chauffage_Refroidissement
    }

    public enum E_Type_Mode_Boost
    {
        [XmlEnum("1")]
        [RentaRo_Enum("Pas de recyclage d’air")]
        Pas_de_recyclage_air = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Recyclage d'air interieur")]
        Recyclage_air_interieur = 2
    }

}
