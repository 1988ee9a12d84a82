using System;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Enum définissant si on peut fermer ou non le réseau d'eau primaire pour les générateurs à combustion
    /// [RE2020 0/7-3] Présence d'un clapet anti-refoulement name="AppoinEauChaudeCombusIsolDco" 
    /// </summary>
    public enum E_Type_Raccord_Reseau_Gene
        {
        /// <summary>
        /// Isolation is "0" and Permanent "1" here, the reverse of E_Type_Raccord_Gene. Project
        /// files keep these codes.
        /// </summary>
        [RentaRo_Enum("Avec possibilite d'isolement")]
        [XmlEnum("0")]
        Avec_Possibilite_Isolement,

        [RentaRo_Enum("Permanent")]
        [XmlEnum("1")]
        Permanent
        };
    }
