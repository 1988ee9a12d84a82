using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Selection des types de ventlation pour Classe NatHyb / M6
    /// </summary>
    public enum E_Type_Ventilation_NatHyb
    {
        /// <summary>
        /// Sans_objet carries a code but no label, unlike the two ventilation choices that follow.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,

        [XmlEnum("1")]
        [RentaRo_Enum("Ventilation naturelle par conduit")]
        Ventilation_Naturelle,

        [XmlEnum("2")]
        [RentaRo_Enum("Ventilation hybride (naturelle assistée)")]
        Ventilation_Hybride

    }
}
