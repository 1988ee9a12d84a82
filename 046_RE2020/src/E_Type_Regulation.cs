using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;


namespace RE2020
    {
    /// <summary>
    /// Type de Régulation pour émission par effet Joule
    /// </summary>
    [DataContract]
    public enum E_Type_Regulation
        {
       

        /// <summary>
        /// Project files store the XmlEnum code, so renumbering or reordering these members breaks
        /// files already saved.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Régulation standard")]
        Regulation_standard,

        [XmlEnum("1")]
        [RentaRo_Enum("Régulation optimisée")]
        Regulation_optimisee
        }
    }
