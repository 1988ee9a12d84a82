/*
 * Sorts combustion generators into three installation periods, recent, older and oldest, each
 * written to XML as its integer digit.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Values rise with age: 0 is the newest period and 2 the oldest, so ordering comparisons on
    /// the int follow age.
    /// </summary>
    [DataContract]
    public enum RT_Date_Installation_Generateur_Combustion
    {
        #region Elements_Enumeration

        /// <summary>
        /// Après 2001
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Après 2001")]
        Recente = 0,

        /// <summary>
        /// Entre 1990 et 2001
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Entre 1990 et 2001")]
        Ancienne = 1,

        /// <summary>
        /// Avant 1990
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Avant 1990")]
        Vetuste = 2

        #endregion Elements_Enumeration
    }
}
