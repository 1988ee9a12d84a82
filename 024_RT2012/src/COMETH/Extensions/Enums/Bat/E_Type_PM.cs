/*
 * Lists the PM kinds, with Pas_PM first; each member's XML code equals its implicit integer value,
 * 0 through 5.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace COMETH.Extensions.Enums.Bat
{
    [DataContract]
    public enum E_Type_PM
    {
        [XmlEnum("0")]
        Pas_PM,
        [XmlEnum("1")]
        Volet,
        [XmlEnum("2")]
        Store_Enroulable,
        [XmlEnum("3")]
        Store_Venitien,
        [XmlEnum("4")]
        Resille_Venitienne,
        [XmlEnum("5")]
        Resille_Store_Volet,
    }
}
