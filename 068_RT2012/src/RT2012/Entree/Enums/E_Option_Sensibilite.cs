// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Option_Sensibilite in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Code "0" means no sensitivity study, and it is also the default value of a field of this
    /// type. Codes "1" and "2" concern Th-B only, and code "3" covers Th-B, Th-C and Th-D. The
    /// codes follow the member numbers, so comparisons by number match comparisons by code.
    /// </summary>
    public enum E_Option_Sensibilite
    {
        /// <summary>
        /// Non
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Non")]
        Sans_Etude_Sensibilite = 0,

        /// <summary>
        /// Etude de sensibilité Bbio sans apports solaires et lumineux (Th-B)
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Etude de sensibilité Bbio sans apports solaires et lumineux (Th-B)")]
        Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux = 1,

        /// <summary>
        /// Etude de sensibilité Bbio (Th-B)
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Etude de sensibilité Bbio (Th-B)")]
        Etude_Sensibilite_Bbio = 2,

        /// <summary>
        /// Etude de sensibilité complète (Th-B, Th-C et Th-D)
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Etude de sensibilité complète (Th-B, Th-C et Th-D)")]
        Etude_Sensibilite_Complete = 3
    }
}
