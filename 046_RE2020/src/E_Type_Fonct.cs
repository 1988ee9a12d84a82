/*
 * Which mix of heating, cooling and ECS a system covers, from 0 (Sans Objet) to 5 (all three),
 * with XmlEnum strings equal to the values. Cooling appears only at 2 and 5, and ECS only at 3, 4
 * and 5.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Type_Fonct
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans Objet")]
        SansObjet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage seul")]
        Chauffage_seul = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Chauffage et refroidissement")]
        Chauffage_Refroidissement = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("ECS seul")]
        ECS_seul = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Chauffage et ECS")]
        Chauffage_ECS = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("Chauffage et refroidissement et ECS")]
        Chauffage_Refroidissement_ECS = 5
    }
}
