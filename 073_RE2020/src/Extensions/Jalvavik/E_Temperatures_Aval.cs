using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Each code n lists n downstream temperatures. For example, 5 gives 23.5, 32.5, 42.5, 51 and
    /// 60 °C. 0 means that the case does not apply.
    /// </summary>
    public enum E_Temperatures_Aval
    {
        #region Elements_Enumeration

        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,

        /// <summary>
        /// 32.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius = 1,

        /// <summary>
        /// 32.5°C, 42.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 42.5°C")]
        Trente_deux_et_demi_et_Quarante_deux_et_demi_celsius = 2,

        /// <summary>
        /// 32.5°C, 42.5°C, 51°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        Trente_deux_et_demi_et_Quarante_deux_et_demi_et_Cinquante_un_et_demi_celsius = 3,

        /// <summary>
        /// 23.5°C, 32.5°C, 42.5°C, 51°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        Vingt_trois_et_demi_et_Trente_deux_et_demi_et_Quarante_deux_et_demi_et_Cinquante_un_et_demi_celsius = 4,

        /// <summary>
        /// 23.5°C, 32.5°C, 42.5°C, 51°C, 60°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        Vingt_trois_et_demi_et_Trente_deux_et_demi_et_Quarante_deux_et_demi_et_Cinquante_un_et_demi_et_Soixante_celsius = 5

        #endregion Elements_Enumeration
    }

}
