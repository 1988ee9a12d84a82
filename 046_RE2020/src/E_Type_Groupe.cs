/*
 * Building group types at 0 to 2 with labels. ERP has no XmlEnum or label, takes the implicit
 * value 3, and is written by name by XmlSerializer.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Groupe
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Groupe de type CE1 non climatisé")]
        CE1_Non_Climatise = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Groupe de type CE1 climatisé")]
        CE1_Climatise = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Groupe de type CE2")]
        CE2 = 2,

        // establishment open to the public
        ERP
    }
}
