/*
 * Names the lift drive typologies with XML codes 0 to 3, Autre being the fallback for other
 * drives.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Typologie d'ascenseur
    /// </summary>
    [DataContract]
    public enum E_Typologie_Ascenseur
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Traction avec réduction")]
        Traction_Avec_Reduction,

        /// <summary>
        /// Files carry the code 1, so the accented identifier never appears in serialized output.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Traction sans réduction")]
        Traction_Sans_Réduction,

        [XmlEnum("2")]
        [RentaRo_Enum("Hydraulique")]
        Hydraulique,

        [XmlEnum("3")]
        [RentaRo_Enum("Autre")]
        Autre
    }
}
