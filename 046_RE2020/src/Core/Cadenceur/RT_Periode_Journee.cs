using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Core.Cadenceur
{
    #region Enumerations

    /// <summary>
    /// Période de la journée (article 63.1) ("Matinée" etc.)
    /// </summary>
    [DataContract]
    public enum RT_Periode_Journee
    {
        /// <summary>
        /// Matinée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Matinée")]
        Matinee,
        /// <summary>
        /// Journée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Journée")]
        Journee,
        /// <summary>
        /// Soirée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Soirée")]
        Soiree,
        /// <summary>
        /// Nuit
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Nuit")]
        Nuit,
    }

    #endregion
}
