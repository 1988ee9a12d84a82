/*
 * Boost modes without air recycling (1) or with indoor air recycling (2). Numbering from 1 leaves
 * default 0 unnamed.
 */
namespace RE2020
{
    using RE2020.GARTARADecoration;
    using System.Xml.Serialization;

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
