/*
 * Generator priority: none (1), cascade (2) or alternating (3). Numbering from 1 leaves default 0
 * unnamed.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Priorite
    {
        [XmlEnum("1")] [RentaRo_Enum("Sans priorité")] Sans_priorite = 1,
        [XmlEnum("2")] [RentaRo_Enum("Générateurs en cascade")] Generateurs_En_Cascade = 2,
        [XmlEnum("3")] [RentaRo_Enum("Générateurs alternés")] Generateurs_Alternes = 3
    }
}
