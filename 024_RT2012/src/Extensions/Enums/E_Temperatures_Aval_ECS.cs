using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code adds one temperature and the labels descend from 60°C. For example, "3" means 60,
    /// 50 and 45°C, and "5" extends down to 30°C. Only the XmlEnum digit is serialized, so keep
    /// Names stable. Sans_objet (0) is the default and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_ECS
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///60°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("60°C")]
        Soixante_celsius = 1,
        ///<summary>
        ///60°C, 50°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("60°C, 50°C")]
        Soixante_celsius_Cinquante_celsius = 2,
        ///<summary>
        ///60°C, 50°C, 45°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("60°C, 50°C, 45°C")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius = 3,
        ///<summary>
        ///60°C, 50°C, 45°C, 35°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("60°C, 50°C, 45°C, 35°C")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius = 4,
        ///<summary>
        ///60°C, 50°C, 45°C, 35°C, 30°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("60°C, 50°C, 45°C, 35°C, 30°C")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius_Trente_celsius = 5,
    }
}
