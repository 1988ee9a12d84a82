/*
 * Burner type, atmospheric or forced air, written to XML as the digits 0 and 1.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Each member also carries its French label through RentaRo_Enum; keep label and digit
    /// together when adding members.
    /// </summary>
    [DataContract]
    public enum RT_Type_Bruleur
    {
        #region Elements_Enumeration

        /// <summary>
        /// Atmosphérique
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Atmosphérique")]
        Atmospherique = 0,

        /// <summary>
        /// Air pulsé
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Air pulsé")]
        Air_pulse = 1

        #endregion Elements_Enumeration
    }

}
