using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Obridex
{
    /// <summary>
    /// Each code n lists n downstream temperatures, from one point up to seven. For example, 3
    /// gives 25, 35 and 45 °C. 0 means that the case does not apply. The XML text is the digit.
    /// </summary>
    public enum E_Temperatures_Aval_Ecs
    {
        #region Elements_Enumeration

        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,

        /// <summary>
        /// 45°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,

        /// <summary>
        /// 35°C, 45°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("35°C, 45°C")]
        Quarante_cinq_et_Trente_cinq_celsius = 2,

        /// <summary>
        /// 25°C, 35°C, 45°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("25°C, 35°C, 45°C")]
        Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius = 3,

        /// <summary>
        /// 25°C, 35°C, 45°C, 55°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("25°C, 35°C, 45°C, 55°C")]
        Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius = 4,

        /// <summary>
        /// 15°C, 25°C, 35°C, 45°C, 55°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C")]
        Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_Cinq_et_Quinze_celsius = 5,

        /// <summary>
        /// 15°C, 25°C, 35°C, 45°C, 55°C, 65°C
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
        Soixante_cinq_et_Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_celsius = 6,

        /// <summary>
        /// 5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
        Soixante_cinq_et_Cinquante_cinq_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_et_Cinq_celsius=7

        #endregion Elements_Enumeration
    }

}
