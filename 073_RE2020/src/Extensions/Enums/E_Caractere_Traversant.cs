/*
 * Traversant or non-traversant flag, written to XML as "0" or "1" and shown with RentaRo labels.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Enumération du caractère traversant
    /// </summary>
    public enum E_Caractere_Traversant
    {
        /// <summary>
        /// Value 0, so this is the default.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Non traversant")]
        Non_Traversant,

        [XmlEnum("1")]
        [RentaRo_Enum("Traversant")]
        Traversant,


    }
}
