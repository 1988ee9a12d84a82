/*
 * Lists the ways a storage tank thermostat is managed: permanent heating, night heating, or
 * another mode left to the extension; XmlEnum writes each member as its integer digit.
 */
using RentaRo;
using RE2020.Extensions.Interfaces_Extension.Enums;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums
{
    /// <summary>
    /// The int values match the XmlEnum strings, so renumbering a member changes what stored XML
    /// reads back as.
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Thermostat_Ballon_Extension : int
    {
        #region  Elements_Enumeration

        /// <summary>
        /// Chauffage permanent RE2020
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Chauffage permanent RE2020")]
        Chauffage_Permanent = 0,

        /// <summary>
        /// Chauffage de nuit RE2020
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage de nuit RE2020")]
        Chauffage_De_Nuit = 1,
        
        /// <summary>
        /// Autre défini par l'extension
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Autre défini par l\'extension")]
        Autre = 2
        #endregion  Elements_Enumeration
    }
}
