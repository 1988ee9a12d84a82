using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    ///  Nature de la paroi du Générateur Ventilo Convecteur Multiple
    /// </summary>
    [DataContract]
    public enum E_Nature_Paroi: int
    {
        #region Elements_Enumeration

        /// <summary>
        /// Lourde
        /// </summary>
        [XmlEnum("0")]
        Lourde = 0,

        /// <summary>
        /// AUtre
        /// </summary>
        [XmlEnum("1")]
        Autre = 1

        #endregion Elements_Enumeration
    }
}
