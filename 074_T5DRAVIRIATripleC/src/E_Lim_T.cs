using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération des modes d'arrêt de la machine dus aux limites des températures des sources
    /// </summary>
    public enum E_Lim_T
    {
        /// <summary>
        /// Id 0 - Pas de limite des températures de sources
        /// </summary>
        [RentaRo.RentaRo_Enum("Pas de limite des températures de sources")]
        [XmlEnum("0")]
        Pas_de_limite,


        /// <summary>
        /// Id 1	Arrêt sur les limites des deux température de source simultanément
        /// </summary>
        [RentaRo.RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        [XmlEnum("1")]
        Limite_sur_Tmax_et_Tmin,


        /// <summary>
        /// Id 2	Arrêt sur la limite de l'une ou l'autre température de source
        /// </summary>
        [RentaRo.RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        [XmlEnum("2")]
        Limite_sur_Tmax_ou_Tmin
    }
}
