/*
 * Tells whether a generator connection is permanent or can be isolated, coded 0 and 1 in XML.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace COMETH.Extensions.Interfaces_Extension.Enums
{
    [DataContract]
    public enum E_TypeRaccordGenerateur
    {
        [XmlEnum("0")]
        Permanent,
        [XmlEnum("1")]
        AvecIsolationPossible
    }
}
