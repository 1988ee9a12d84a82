/*
 * Two wall natures, which XmlSerializer writes as "0" for Lourde and "1" for Autre rather than by
 * name.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum E_Nature_Paroi
  {
    [XmlEnum("0")]
    Lourde,

    [XmlEnum("1")]
    Autre,
  }
}
