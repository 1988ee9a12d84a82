/*
 * Classes a standard warm-air installation as installed before or after 2006, serialized to XML as
 * 0 or 1.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// No in-between value exists; XML "0" and "1" must stay bound to these members.
    /// </summary>
    [DataContract]
    public enum RT_Date_Installation_Air_Chaud_Standard
    {
        #region Elements_Enumeration

        /// <summary>
        /// Avant 2006
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Avant 2006")]
        Avant2006 = 0,

        /// <summary>
        /// Apres 2006
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Apres 2006")]
        Apres2006 = 1

        #endregion Elements_Enumeration
    }

}
