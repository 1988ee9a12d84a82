/*
 * Summer humidifier choice: none at 0, which is also the default, direct at 1 and indirect at 2.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Humidification_Ete
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Aucun")]
        Aucun_Humidificateur_Ete = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Humidificateur direct")]
        Humidificateur_Ete_Direct = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Humidificateur indirect")]
        Humidificateur_Ete_Indirect = 2
    }
}
