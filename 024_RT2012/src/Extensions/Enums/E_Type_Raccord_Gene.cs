/*
 * Two generator connection modes; Permanent writes "0" here but "1" in E_Type_Raccord_Reseau_Gene,
 * so the two cannot be mapped by integer value.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Raccord_Gene
    {
        [RentaRo_Enum("Générateurs multiples raccordés en permanence au réseau d'eau primaire")]
        [XmlEnum("0")]
        Permanent,
        [RentaRo_Enum("Générateur seul, absence de réseau d'eau, ou générateurs mutliples avec isolement possible par rapport au réseau d'eau primaire")]
        [XmlEnum("1")]
        Avec_Isolement
    }
}
