using RentaRo;
using System.Xml.Serialization;

namespace COMETH.Extensions.Enums.Sto.PCAD
{
    /// <summary>
    /// E_Type_PCAD
    /// </summary>
    public enum E_Type_PCAD
    {
        /// <summary>
        /// CESCI (Chauffe-Eau Solaire Collectif Individualisé)
        /// </summary>
        [RentaRo_Enum("CESCI (Chauffe-Eau Solaire Collectif Individualisé)")]
        [XmlEnum("0")]
        CESCI = 0,

        /// <summary>
        /// CESCAI (Chauffe-Eau Solaire Collectif à Appoint Individuel)
        /// </summary>
        [RentaRo_Enum("CESCAI (Chauffe-Eau Solaire Collectif à Appoint Individuel)")]
        [XmlEnum("1")]
        CESCAI = 1,

        /// <summary>
        /// CESCI (Chauffe-Eau Solaire Collectif Individuel séparé instantané)
        /// </summary>
        [RentaRo_Enum("CESCI (Chauffe-Eau Solaire Collectif Individuel séparé instantané)")]
        [XmlEnum("2")]
        CESCI_AS = 2
    }
}
