/*
 * Airtightness classes A to C plus a default class, serialized as 0 to 3.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    /// <summary>
    /// Types d'étanchéités
    /// </summary>
    public enum E_Classe_Etancheite{
        [XmlEnum("0"),RentaRo_EnumAttribute("Classe A")]
        Classe_A = 0,

        [XmlEnum("1"),RentaRo_EnumAttribute("Classe B")]
        Classe_B = 1,

        [XmlEnum("2"),RentaRo_EnumAttribute("Classe C")]
        Classe_C = 2,

        /// <summary>
        /// Defaut comes last at 3, so the zero value of this type is Classe_A, not Defaut.
        /// </summary>
        [XmlEnum("3"),RentaRo_EnumAttribute("Défaut")]
        Defaut = 3
    }
}
