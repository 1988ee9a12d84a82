using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Mode de fonctionnement du TripleC, avec ou sans refroidissement
    /// </summary>
    public enum E_Mode_TripleC
    {
        /// <summary>
        /// Id 0 - sans refroidissement
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Sans refroidissement")]
        Sans_refroidissement,


        /// <summary>
        /// Id 1 - Avec refroidissement
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Avec refroidissement")]
        Avec_refroidissement
    }
}
