using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    /// <summary>
    /// The labels in RentaRo_Enum are display text, separate from the XML code.
    /// </summary>
    [DataContract]
    public enum E_Type_Regulation
    {
        [XmlEnum("0"), RentaRo_Enum("Régulation standard")]
        Regulation_standard = 0,

        [XmlEnum("1"), RentaRo_Enum("Régulation optimisée")]
        Regulation_optimisee = 1
    }
}
