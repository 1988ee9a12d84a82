using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code names a growing set of test temperatures, and each step adds one point to the
    /// previous set. For example, "3" stores the three values -4°C, 1.5°C and 4°C. XML carries only
    /// the XmlEnum digit, so renaming a member leaves stored files readable. Changing a Name breaks
    /// them. Sans_objet is 0, the enum default, and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Amont_Sol_Eau_Ch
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
