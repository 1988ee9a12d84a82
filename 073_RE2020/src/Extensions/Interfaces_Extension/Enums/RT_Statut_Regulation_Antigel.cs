using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    /// 0 means that a known value is used. Codes 1 to 3 select a default depending on the zone use
    /// and the exchanger kind.
    /// </summary>
    [DataContract]
    public enum RT_Statut_Regulation_Antigel
    {
        #region Elements_Enumeration

        /// <summary>
        /// Valeur connue
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur connue")]
        ValeurConnue = 0,

        /// <summary>
        /// Par défaut en zone à usage d'habitation
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Par défaut en zone à usage d'habitation")]
        DefautHabitation = 1,

        /// <summary>
        /// Par défaut en zone autre qu'à usage d'habitation, échangeur rotatif
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Par défaut en zone autre qu'à usage d'habitation, échangeur rotatif")]
        DefautRotatif = 2,

        /// <summary>
        /// Par défaut en zone autre qu'à usage d'habitation, échangeur non-rotatif (à plaque, ...)
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Par défaut en zone autre qu'à usage d'habitation, échangeur non-rotatif (à plaque, ...)")]
        DefautNonRotatif = 3

        #endregion Elements_Enumeration
    }

}
