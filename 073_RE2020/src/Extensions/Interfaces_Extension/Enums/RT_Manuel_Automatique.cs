/*
 * Two-valued manual or automatic setting, written to XML as 0 or 1.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Carries no RentaRo_Enum label, unlike most neighbouring enums.
    /// </summary>
    [DataContract]
    public enum RT_Manuel_Automatique
    {
        #region Elements_Enumeration

        /// <summary>
        /// Manuel
        /// </summary>
        [XmlEnum("0")]
        Manuel = 0,

        /// <summary>
        /// Automatique
        /// </summary>
        [XmlEnum("1")]
        Automatique = 1

        #endregion Elements_Enumeration
    }

}
