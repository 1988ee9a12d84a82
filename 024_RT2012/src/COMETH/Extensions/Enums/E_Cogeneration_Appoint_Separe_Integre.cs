/*
 * Two enum values that XmlSerializer writes as "0" and "1", selecting integrated or separate
 * backup.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace COMETH.Extensions.Enums
{
    [DataContract]
    public enum E_Cogeneration_Appoint_Separe_Integre
    {
        [XmlEnum("0")]
        Appoint_integre = 0,
        [XmlEnum("1")]
        Appoint_separe = 1,
    }
}
