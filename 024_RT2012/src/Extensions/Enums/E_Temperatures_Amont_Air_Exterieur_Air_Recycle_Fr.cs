/*
 * Defines a set of temperature-list choices that XmlSerializer writes as the digit strings "0" to
 * "5". Each member except Sans_objet also carries a RentaRo_Enum text listing its temperatures.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// DataContract concerns DataContractSerializer, which does not read XmlEnum, so the digit
    /// strings apply only to XmlSerializer.
    /// </summary>
    [DataContract]
    public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr
    {
        /// <summary>
        /// Sans_objet has integer value 0, the default for an unset field, and no label attribute.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("35°C")]
        TrenteCinq_celsius,
        [XmlEnum("2"), RentaRo_Enum("25°C, 35°C")]
        VingtCinq_TrenteCinq_celsius,
        [XmlEnum("3"), RentaRo_Enum("15°C, 25°C, 35°C")]
        Quinze_VingtCinq_TrenteCinq_celsius,
        [XmlEnum("4"), RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_celsius,
        [XmlEnum("5"), RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius
    }
}
