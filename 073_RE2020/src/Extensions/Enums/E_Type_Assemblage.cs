/*
 * Selects between two ways a backup unit relates to the buffer tank: connected to it (0) or
 * separate from it (1).
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Type_Assemblage
    {
        /// <summary>
        /// This member's name says Integre, and its label describes the backup as connected to the
        /// buffer tank.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Appoint connecté au ballon tampon")]
        Appoint_Integre = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Appoint séparé du ballon tampon")]
        Appoint_Separe = 1,
    }
}
