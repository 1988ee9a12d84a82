/*
 * Status of performance values, from certified through justified and declared to default, each
 * written to XML as its digit 0 to 3.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// The zero default is Certifie, so a field never assigned reads as certified rather than as
    /// default.
    /// </summary>
    public enum E_Statut_Performances
    {
        #region Elements_Enumeration

        /// <summary>
        /// Certifié
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Certifié")]
        Certifie = 0,

        /// <summary>
        /// Justifié
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Justifié")]
        Justifie = 1,

        /// <summary>
        /// Déclaré
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Déclaré")]
        Declare = 2,

        /// <summary>
        /// Par défaut
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Par défaut")]
        Defaut = 3,

        #endregion Elements_Enumeration
    }

}
