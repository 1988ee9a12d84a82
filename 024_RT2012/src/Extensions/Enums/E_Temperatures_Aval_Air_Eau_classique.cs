using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Codes grow by one temperature each, appended in label order. For example, "3" means 45, 50
    /// and 35°C. The XmlEnum digit is what gets stored, so member names can change freely but Names
    /// cannot. Sans_objet at 0 is the default for an unset field and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Eau_classique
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
        ///45°C, 50°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("45°C, 50°C")]
        Quarante_cinq_celsius_Cinquante_celsius = 2,
        ///<summary>
        ///45°C, 50°C, 35°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("45°C, 50°C, 35°C")]
        Quarante_cinq_celsius_Cinquante_celsius_Trente_cinq_celsius = 3,
        ///<summary>
        ///45°C, 50°C, 35°C, 30°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("45°C, 50°C, 35°C, 30°C")]
        Quarante_cinq_celsius_Cinquante_celsius_Trente_cinq_celsius_Trente_celsius = 4,
    }
}
