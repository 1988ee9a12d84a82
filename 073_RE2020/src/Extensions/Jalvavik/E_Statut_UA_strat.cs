/*
 * Status of the UA_strat value: certified or justified, serialized to XML as 0 or 1.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Zero, the default, is Certifiee; an unassigned field therefore reads as certified.
    /// </summary>
    public enum E_Statut_UA_strat: int
    {
        #region Elements_Enumeration

        /// <summary>
        /// Certifiée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Certifiée")]
        Certifiee = 0,

        /// <summary>
        /// Justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Justifiée")]
        Justifiee = 1,

        #endregion Elements_Enumeration
    }

}
