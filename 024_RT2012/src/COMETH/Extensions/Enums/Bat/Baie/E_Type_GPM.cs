/*
 * Lists the modes a GPM can take, each written to XML as its position from 0 to 7, so the integer
 * value and the XML text always match.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace COMETH.Extensions.Enums.Bat.Baie
{
    [DataContract]
    public enum E_Type_GPM
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        Automatique,
        [XmlEnum("2")]
        Manuel_Non_Motorisee,
        [XmlEnum("3")]
        Manuel_Motorisee,
        [XmlEnum("4")]
        Sun_Tracking,
        [XmlEnum("5")]
        Manuel_Lame_Fixe,
        [XmlEnum("6")]
        Automatique_45,
        [XmlEnum("7")]
        Toujours_Ferme
    }
}
