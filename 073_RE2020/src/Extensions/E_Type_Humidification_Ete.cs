/*
 * Summer humidifier choice coded 0 to 2. Value 0, none, is the enum default. The others are direct
 * and indirect.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Humidification_Ete
    {
        [XmlEnum("0"), RentaRo_Enum("Aucun")]
        Aucun_Humidificateur_Ete = 0,

        [XmlEnum("1"), RentaRo_Enum("Humidificateur direct")]
        Humidificateur_Ete_Direct = 1,

        [XmlEnum("2"), RentaRo_Enum("Humidificateur indirect")]
        Humidificateur_Ete_Indirect = 2
    }
}
