/*
 * Time-slot schedule: always on (24h/24) at 0, never at 1, custom at 2, with XmlEnum strings equal
 * to the values.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Plage_Horaire
    {
        [XmlEnum("0")]
        [RentaRo_Enum("24h/24")]
        Continu = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Jamais")]
        Jamais = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Personnalisée")]
        Personnalise = 2
    }
}
