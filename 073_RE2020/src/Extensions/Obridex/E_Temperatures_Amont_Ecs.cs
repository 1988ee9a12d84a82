using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Obridex
{
    /// <summary>
    /// Each code n lists n upstream temperatures, adding one point at each step. For example, 4
    /// gives -7, 2, 7 and 20 °C. 0 means that the case does not apply.
    /// </summary>
    public enum E_Temperatures_Amont_Ecs
    {
        #region Elements_Enumeration

        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,

        /// <summary>
        /// 7°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celcius = 1,

        /// <summary>
        /// 2°C, 7°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("2°C, 7°C")]
        Sept_et_Deux_celsius = 2,

        /// <summary>
        /// 2°C, 7°C, 20°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("2°C, 7°C, 20°C")]
        Sept_et_Deux_et_Vingt_celsius = 3,

        /// <summary>
        /// -7°C, 2°C, 7°C, 20°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-7°C, 2°C, 7°C, 20°C")]
        Sept_et_Deux_et_Vingt_et_Moins_Sept_celsius = 4,

        /// <summary>
        /// -7°C, 2°C, 7°C, 20°C, 35°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("-7°C, 2°C, 7°C, 20°C, 35°C")]
        Sept_et_Deux_et_Vingt_et_Moins_Sept_et_Trente_Cinq_celsius = 5

        #endregion Elements_Enumeration
    }

}
