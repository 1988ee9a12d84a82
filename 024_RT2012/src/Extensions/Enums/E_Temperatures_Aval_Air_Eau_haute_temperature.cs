using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// This list follows the same pattern as the classic list but uses 60°C as its second point,
    /// and code 5 then appends 50°C. For example, "4" means 45, 60, 35 and 30°C. Only the XmlEnum
    /// digit goes to XML, so Names are the persisted contract. Sans_objet (0) is the default and
    /// carries no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Eau_haute_temperature
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///45°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        ///<summary>
        ///45°C, 60°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius = 2,
        ///<summary>
        ///45°C, 60°C, 35°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("45°C, 60°C, 35°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius = 3,
        ///<summary>
        ///45°C, 60°C, 35°C, 30°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("45°C, 60°C, 35°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius = 4,
        ///<summary>
        ///45°C, 60°C, 35°C, 30°C, 50°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("45°C, 60°C, 35°C, 30°C, 50°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius = 5,
    }
}
