/*
 * Says whether the system serves hot water only or heating plus hot water; XML digits 0 and 1.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// No DataContract here; XML serialization still uses the XmlEnum digits.
    /// </summary>
    public enum E_Fonct_Systeme
    {
        #region Elements_Enumeration

        /// <summary>
        /// ECS
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("ECS")]
        ECS = 0,

        /// <summary>
        /// Chauffage et ECS
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage et ECS")]
        Chauffage_et_ECS = 1

        #endregion Elements_Enumeration
    }

}
