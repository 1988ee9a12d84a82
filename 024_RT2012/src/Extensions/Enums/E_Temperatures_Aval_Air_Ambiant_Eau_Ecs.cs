using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code keeps every temperature of the code below it and appends one more. The label keeps
    /// that order, so values are not sorted. For example, "4" lists 45, 35, 25 and then 55°C, and
    /// "7" ends with 5°C, for seven points in all. Only the XmlEnum digit reaches XML, so renaming
    /// members is harmless but changing a Name breaks existing files. Aucune (0) is the default and
    /// has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Ambiant_Eau_Ecs
    {
        ///<summary>
        ///Aucune
        ///</summary>
        [XmlEnum(Name = "0")]
        Aucune = 0,
        ///<summary>
        ///45°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius = 1,
        ///<summary>
        ///45°C, 35°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        ///<summary>
        ///45°C, 35°C, 25°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 3,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 4,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 5,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C, 65°C
        ///</summary>
        [XmlEnum(Name = "6"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 6,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C
        ///</summary>
        [XmlEnum(Name = "7"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }
}
