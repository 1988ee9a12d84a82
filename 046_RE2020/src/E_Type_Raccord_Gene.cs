using RE2020.GARTARADecoration;
using System.Xml.Serialization;
namespace RE2020
    {
    /// <summary>
    /// Enum définissant exigence ou non d'un accord avec possibilité d'isolement pour les générateurs à combustion
    /// [RE2020 0/7-3] Présence d'un clapet anti-refoulement name="AppoinEauChaudeCombusIsolDco" 
    /// </summary>
    public enum E_Type_Raccord_Gene
        {
        /// <summary>
        /// Stored codes are the reverse of E_Type_Raccord_Reseau_Gene, where Permanent is "1".
        /// Convert between the two by member, never by code.
        /// </summary>
        [RentaRo_Enum("Générateurs multiples raccordés en permanence au réseau d'eau primaire")]
        [XmlEnum("0")]
        Permanent,

        [RentaRo_Enum("Générateur seul, absence de réseau d'eau, ou générateurs mutliples avec isolement possible par rapport au réseau d'eau primaire")]
        [XmlEnum("1")]
        Avec_Isolement
        };
    }
