/*
 * Manual or automatic mode, serialised as "0" and "1"; unlike most enums here it has no text
 * labels.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Manuel_Automatique
  {
    [XmlEnum("0")]
    Manuel,

    [XmlEnum("1")]
    Automatique
  }
}
