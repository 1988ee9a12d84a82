using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Consumption items coded 0 to 7 in XML. Renumbering changes how stored files are read.
    /// </summary>
    [DataContract]
    public enum RT_TypesPosteConsommation
    {
        #region Elements_Enumeration

        /// <summary>
        /// Chauffage
        /// </summary>
        [XmlEnum("0")]
        Chauffage = 0,

        /// <summary>
        /// Refroidissement
        /// </summary>
        [XmlEnum("1")]
        Refroidissement = 1,

        /// <summary>
        /// ECS
        /// </summary>
        [XmlEnum("2")]
        ECS = 2,

        /// <summary>
        /// Eclairage
        /// </summary>
        [XmlEnum("3")]
        Eclairage = 3,

        /// <summary>
        /// AuxVentilation
        /// </summary>
        [XmlEnum("4")]
        AuxVentilation = 4,

        /// <summary>
        /// AuxDistribution
        /// </summary>
        [XmlEnum("5")]
        AuxDistribution = 5,

        /// <summary>
        /// Deplacement
        /// </summary>
        [XmlEnum("6")]
        Deplacement = 6,

        /// <summary>
        /// Mobilier
        /// </summary>
        [XmlEnum("7")]
        Mobilier = 7

        #endregion Elements_Enumeration
    }

}
