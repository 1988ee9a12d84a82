/*
 * Parking lighting cases: none, covered car park, or outdoor or semi-covered car park, each
 * serialized to XML as its digit.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// Zero means no lighting, so a default-initialized field reads as an unlit car park.
    /// </summary>
    [DataContract]
    public enum RT_TypesEclairgeParkings
    {
        #region Elements_Enumeration

        /// <summary>
        /// Aucun Eclairage
        /// </summary>
        [XmlEnum("0")]
        AucunEclairage = 0,

        /// <summary>
        /// EclairageParkCouvert
        /// </summary>
        [XmlEnum("1")]
        EclairageParkCouvert = 1,

        /// <summary>
        /// EclairageParkExterrieur_ou_SemiCouvert
        /// </summary>
        [XmlEnum("2")]
        EclairageParkExterrieur_ou_SemiCouvert = 2

        #endregion Elements_Enumeration

    }

}
