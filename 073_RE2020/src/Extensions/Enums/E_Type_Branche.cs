/*
 * Classifies a branch as not applicable (0), Soufflage (1) or Extraction (2), and XmlEnum stores
 * each as its number.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Type_Branche
    {
        /// <summary>
        /// Zero is the default and carries no RentaRo_Enum label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage")]
        Soufflage = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Extraction")]
        Extraction = 2,
    }
}
