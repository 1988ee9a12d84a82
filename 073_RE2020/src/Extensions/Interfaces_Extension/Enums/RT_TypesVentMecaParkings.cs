/*
 * Mechanical ventilation of car parks: none or covered car park, written to XML as 0 or 1.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// The default value 0 is AucuneVentilation, so an unset field means no ventilation.
    /// </summary>
    [DataContract]
    public enum RT_TypesVentMecaParkings
    {
        #region Elements_Enumeration

        /// <summary>
        /// AucuneVentilation
        /// </summary>
        [XmlEnum("0")]
        AucuneVentilation = 0,

        /// <summary>
        /// VentMecaParkCouvert
        /// </summary>
        [XmlEnum("1")]
        VentMecaParkCouvert = 1

        #endregion Elements_Enumeration
    }

}
