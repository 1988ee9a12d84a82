using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Each code n lists n upstream temperatures. For example, 3 gives 8.5, 18.5 and -1.5 °C. The
    /// order of the points is not ascending. 0 means that the case does not apply.
    /// </summary>
    public enum E_Temperatures_Amont
    {
        #region Elements_Enumeration

        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,

        /// <summary>
        /// 8.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("8.5°C")]
        Huit_et_demi_celsius = 1,

        /// <summary>
        /// 8.5°C, 18.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("8.5°C, 18.5°C")]
        Huit_et_demi_Dix_huit_et_demi_celcius = 2,

        /// <summary>
        /// 8.5°C, 18.5°C, -1.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("8.5°C, 18.5°C, -1.5°C")]
        Huit_et_demi_Dix_huit_et_demi_Moins_Un_et_demi_celcius = 3,

        /// <summary>
        /// 8.5°C, 18.5°C, -1.5°C, 48.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("8.5°C, 18.5°C, -1.5°C, 48.5°C")]
        Huit_et_demi_Dix_huit_et_demi_Moins_Un_et_demi_Quarante_huit_et_demi_celcius = 4,

        /// <summary>
        /// 8.5°C, 18.5°C, -1.5°C, 48.5°C, -6.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("8.5°C, 18.5°C, -1.5°C, 48.5°C, -6.5°C")]
        Huit_et_demi_Dix_huit_et_demi_Moins_Un_et_demi_Quarante_huit_et_demi_Moins_Six_et_demi_celcius = 5

        #endregion Elements_Enumeration
    }

}
