/*
 * Describes how generators join the primary water network: permanently (0) or with possible
 * isolation (1).
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Raccord_Gene
    {
        /// <summary>
        /// Here Permanent is 0, while in E_Type_Raccord_Reseau_Gene Permanent is 1, so raw values
        /// cannot be swapped between the two enums.
        /// </summary>
        [RentaRo_Enum("Générateurs multiples raccordés en permanence au réseau d'eau primaire")]
        [XmlEnum("0")]
        Permanent = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Générateur seul, absence de réseau d'eau, ou générateurs mutliples avec isolement possible par rapport au réseau d'eau primaire")]
        Avec_Isolement = 1,
    }
}
