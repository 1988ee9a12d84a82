/*
 * Lift drive kinds coded 0 to 3: traction with or without reduction, hydraulic, and other. Each
 * has a display label.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_Typologie_Ascenseur
    {
        [XmlEnum("0"), RentaRo_Enum("Traction avec réduction")]
        Traction_Avec_Reduction = 0,

        /// <summary>
        /// The member name contains an accented letter, which C# identifiers allow. The XML code
        /// stays "1".
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Traction sans réduction")]
        Traction_Sans_Réduction = 1,

        [XmlEnum("2"), RentaRo_Enum("Hydraulique")]
        Hydraulique = 2,

        [XmlEnum("3"), RentaRo_Enum("Autre")]
        Autre = 3
    }
}
