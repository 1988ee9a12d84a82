using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// The sets here match the other upstream ground lists, and each code adds one temperature. For
    /// example, "4" covers -4°C, 1.5°C, 4°C and 6.5°C, which is four points. Serialized XML holds
    /// only the digit in XmlEnum, so the numeric Names are the stored contract. Sans_objet at 0 is
    /// what an unassigned field reads as and has no label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Amont_Sol_Sol_Ch
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///4°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("4°C")]
        Quatre_celsius = 1,
        ///<summary>
        ///1.5°C, 4°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Quatre_celsius = 2,
        ///<summary>
        ///-4°C, 1.5°C, 4°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius = 3,
        ///<summary>
        ///-4°C, 1.5°C, 4°C, 6.5°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius = 4,
    }
}
