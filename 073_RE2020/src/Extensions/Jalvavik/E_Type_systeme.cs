/*
 * Picks which of two system kinds is described, each written to XML as the digit 0 or 1.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Default value 0 selects the first member.
    /// </summary>
    public enum E_Type_systeme
    {
        #region Elements_Enumeration

        /// <summary>
        /// Jalvaviksystem
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Jalvaviksystem")]
        Jalvaviksystem = 0,

        /// <summary>
        /// Geopacsystem
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Geopacsystem")]
        Geopacsystem = 1

        #endregion Elements_Enumeration
    }

}
