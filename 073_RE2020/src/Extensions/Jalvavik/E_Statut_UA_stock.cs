/*
 * Status of the storage UA value: certified or justified, stored in XML as 0 or 1.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Same members as E_Statut_UA_strat, but a distinct type needing an explicit cast between
    /// them.
    /// </summary>
    public enum E_Statut_UA_stock: int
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
